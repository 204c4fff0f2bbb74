' Fills the parameter form for the entity it was opened for, using the form's Tag to choose which
' table and entity-type code to query. For each kind of entity it reads the ImpTipInd value and
' then loads the parameters. It uses either the automatic path, filtered on CodTipEnt, or the
' manual path, filtered on UnidadeVal.CodTipUnd, depending on TipoParametro. The entity key comes
' from CodEntidade.Tag and is passed through Funções.FixString before being quoted into the SQL.
' CodEntidade.Text supplies the caption stored in FiltroParametro.
Option Explicit On

Imports ObsaRen
Imports GalteTra.Database

Partial Public Class RegParametros
    Inherits System.Windows.Forms.Form

    Public Sub CarregarParametros()

        ' Alterar is False for the whole load and becomes True only after every block has run, so
        ' anything reading the flag in the meantime sees False.
        Alterar = False

        ' The tag tests are separate Ifs, not ElseIf, but each tag string appears in only one
        ' test, so at most one block runs. A tag that matches none leaves FiltroParametro
        ' unchanged.
        If Me.Tag = "CentrosCusto" Or Me.Tag = "CentrosCustoInd" Then
            ' When TipoParametro is True, the code reads ImpTipInd first and then loads parameters
            ' filtered by CodTipEnt. When it is False, only manual parameters are loaded and
            ' ImpTipInd is not read.
            If TipoParametro Then
                CarregarImpParamAutomatico("SELECT ImpTipInd FROM Cencusto WHERE CodCenCst = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "'")
                CarregarParametrosAutomatico("WHERE CodTipEnt = 'C' AND CodCenCst = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "' ")
            Else
                CarregarParametrosManual("WHERE UnidadeVal.CodTipUnd = 'C' AND UnidadeVal.CodCenCst = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "' ")
            End If

            FiltroParametro = Funções.LoadString("F1411") & ": " & CodEntidade.Text
        End If

        ' Client parameters use code 'E', while the ImpTipInd lookup reads Forneced rows whose
        ' CodTipEnt is 'C'.
        If Me.Tag = "Clientes" Or Me.Tag = "ClientesInd" Or Me.Tag = "ClientesPrincipal" Then
            If TipoParametro Then
                CarregarImpParamAutomatico("SELECT ImpTipInd FROM Forneced WHERE CodForNcd = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "' AND CodTipEnt = 'C'")
                CarregarParametrosAutomatico("WHERE CodTipEnt = 'E' AND CodCliNte = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "' ")
            Else
                CarregarParametrosManual("WHERE UnidadeVal.CodTipUnd = 'E' AND UnidadeVal.CodCliNte = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "' ")
            End If

            FiltroParametro = Funções.LoadString("F1412") & ": " & CodEntidade.Text
        End If

        If Me.Tag = "Sistemas" Or Me.Tag = "SistemasInd" Then
            ' An empty CodEntidade.Tag selects the Options table and type 'P' with no key filter,
            ' and the caption then has no entity text appended.
            If CodEntidade.Tag = "" Then
                If TipoParametro Then
                    CarregarImpParamAutomatico("SELECT ImpTipInd FROM Options")
                    CarregarParametrosAutomatico("WHERE CodTipEnt = 'P' ")
                Else
                    CarregarParametrosManual("WHERE UnidadeVal.CodTipUnd = 'P' ")
                End If

                FiltroParametro = Funções.LoadString("F1448")
            Else
                If TipoParametro Then
                    CarregarImpParamAutomatico("SELECT ImpTipInd FROM Sistemas WHERE CodSistem = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "'")
                    CarregarParametrosAutomatico("WHERE CodTipEnt = 'S' AND CodSistem = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "' ")
                Else
                    CarregarParametrosManual("WHERE UnidadeVal.CodTipUnd = 'S' AND UnidadeVal.CodSistem = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "' ")
                End If

                FiltroParametro = Funções.LoadString("F1414") & ": " & CodEntidade.Text
            End If
        End If

        If Me.Tag = "Objectos" Or Me.Tag = "ObjectosInd" Then
            If TipoParametro Then
                CarregarImpParamAutomatico("SELECT ImpTipInd FROM Objectos WHERE CodObjeto = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "'")
                CarregarParametrosAutomatico("WHERE CodTipEnt = 'O' AND CodObjeto = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "' ")
            Else
                CarregarParametrosManual("WHERE UnidadeVal.CodTipUnd = 'O' AND UnidadeVal.CodObjeto = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "' ")
            End If

            ' With Principal.Produto "AWWE" the caption key is F1546. With any value other than
            ' "AWW" or "AWWE" it is F1415.
            FiltroParametro = Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1546", "F1415")) & ": " & CodEntidade.Text
        End If

        ' Maintenance types always take the automatic path, whatever TipoParametro holds. The
        ' TiposTrabalho block below does the same with code 'T'.
        If Me.Tag = "TiposManut" Or Me.Tag = "TiposManutInd" Then
            CarregarImpParamAutomatico("SELECT ImpTipInd FROM TipManut WHERE CodTipMan = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "'")
            CarregarParametrosAutomatico("WHERE CodTipEnt = 'M' AND CodTipMan = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "' ")
            FiltroParametro = Funções.LoadString("F5271") & ": " & CodEntidade.Text
        End If

        If Me.Tag = "TiposTrabalho" Or Me.Tag = "TiposTrabalhoInd" Then
            CarregarImpParamAutomatico("SELECT ImpTipInd FROM TipTrabalho WHERE CodTipTrb = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "'")
            CarregarParametrosAutomatico("WHERE CodTipEnt = 'T' AND CodTipTrb = '" & Funções.FixString(CType(CodEntidade.Tag, String)) & "' ")
            FiltroParametro = Funções.LoadString("F5272") & ": " & CodEntidade.Text
        End If

        Alterar = True

    End Sub

End Class
