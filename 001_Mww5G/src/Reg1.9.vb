' Checks the code and description fields of this form and copies the entered text into the
' language slot of DscParam chosen by Idioma. ValidarDadosTipoPreparacao checks both fields and,
' when Tag is "IncluirTipoPreparacao", rejects a code already stored in TiposTrbPdr.
' ValidarDadosTrabalhoPendente checks only the code and stores it as the description text.
' DscParam, Idioma and Tag are shared by all four methods, and the language slot is always written
' before any Portuguese fallback is applied.
Imports System.Windows.Forms
Imports ObsaRen
Imports GalteTra

Partial Public Class Reg1
    Inherits System.Windows.Forms.Form

#Region " Validar Dados "

    ''' <summary>
    ''' Returns False on the first failed check, after showing a message and focusing the field to
    ''' correct; the code is checked before the description.
    ''' </summary>
    Public Function ValidarDadosTipoPreparacao() As Boolean
        ' A value of only spaces counts as empty because it is trimmed first.
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2510"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2511"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Descricao.Focus()
            Return False
        Else

            ' DscParam is written here, before the duplicate check, so it keeps the new
            ' description even when this function then returns False.
            ValidarDescricao()

            ' The duplicate-code check and the Portuguese fallback run only when the form is in
            ' insert mode for a preparation type.
            If Tag = "IncluirTipoPreparacao" Then
                ' With Idioma = TXTEN and no Portuguese text yet, "Tinta" ends up in both
                ' DescricaoEN and DescricaoPT; an existing Portuguese description is left as it
                ' is.
                If String.IsNullOrEmpty(DscParam.DescricaoPT) Then DscParam.DescricaoPT = Descricao.Text.Trim
                ' The typed code goes through Funções.FixString before it is joined into the query
                ' text.
                Using reader As DataSet = Funções.BDSelect("SELECT CodTipPrd FROM TiposTrbPdr WHERE CodTipPrd = '" & Funções.FixString(Codigo.Text) & "'")
                    ' A result with no tables or no rows means the code is free; any returned row
                    ' blocks the insert.
                    If reader.Tables.Count <> 0 AndAlso reader.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F2512"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Codigo.Focus()
                        ' The DataSet is cleared on both exits; the Using block disposes it in
                        ' either case.
                        reader.Clear()
                        Return False
                    End If
                    reader.Clear()
                End Using
            End If

            ' Reached when both fields are filled and, in insert mode, no matching code was found.
            Return True
        End If
    End Function

    ''' <summary>
    ''' Only the code field is required here; it also serves as the description text.
    ''' </summary>
    Public Function ValidarDadosTrabalhoPendente() As Boolean
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2341"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        Else

            ' Unlike the preparation-type check, this path never queries the database, so
            ' duplicate codes are not rejected here.
            ValidarCodigo()

            ' In insert mode an empty Portuguese description is filled from the code, e.g. Idioma
            ' = TXTDE and code "P1" leaves "P1" in both DescricaoDE and DescricaoPT.
            If Tag = "IncluirTrabPendente" AndAlso String.IsNullOrEmpty(DscParam.DescricaoPT) Then DscParam.DescricaoPT = Codigo.Text.Trim

            Return True
        End If
    End Function

#End Region

#Region " Funções Auxiliares "

    ''' <summary>
    ''' Valida o Código do DscIdioma selecionado.
    ''' </summary>
    Public Sub ValidarCodigo()
        ' Each Idioma value selects exactly one DscParam field; for example TXTEN with code " AB "
        ' sets DescricaoEN to "AB".
        If Idioma = IdiomasExtraPT.TXTEN Then
            DscParam.DescricaoEN = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTES Then
            DscParam.DescricaoES = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTPT Then
            DscParam.DescricaoPT = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTRO Then
            DscParam.DescricaoRO = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTFR Then
            DscParam.DescricaoFR = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTBR Then
            DscParam.DescricaoBR = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTRU Then
            DscParam.DescricaoRU = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTVN Then
            DscParam.DescricaoVN = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTIT Then
            DscParam.DescricaoIT = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
            DscParam.DescricaoCZ = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTPL Then
            DscParam.DescricaoPL = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTNO Then
            DscParam.DescricaoNO = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTTH Then
            DscParam.DescricaoTH = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTDE Then
            DscParam.DescricaoDE = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTCN Then
            DscParam.DescricaoCN = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTSA Then
            DscParam.DescricaoSA = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTNL Then
            DscParam.DescricaoNL = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTHU Then
            DscParam.DescricaoHU = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTHR Then
            DscParam.DescricaoHR = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTBA Then
            DscParam.DescricaoBA = Codigo.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTSR Then
            DscParam.DescricaoSR = Codigo.Text.Trim
        Else
            DscParam.DescricaoPT = Codigo.Text.Trim
        End If
    End Sub

    ''' <summary>
    ''' Valida a Desrição do DscIdioma selecionado.
    ''' </summary>
    Sub ValidarDescricao()
        ' Mirrors ValidarCodigo field for field but copies the trimmed description instead of the
        ' code.
        If Idioma = IdiomasExtraPT.TXTEN Then
            DscParam.DescricaoEN = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTES Then
            DscParam.DescricaoES = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTPT Then
            DscParam.DescricaoPT = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTRO Then
            DscParam.DescricaoRO = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTFR Then
            DscParam.DescricaoFR = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTBR Then
            DscParam.DescricaoBR = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTRU Then
            DscParam.DescricaoRU = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTVN Then
            DscParam.DescricaoVN = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTIT Then
            DscParam.DescricaoIT = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
            DscParam.DescricaoCZ = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTPL Then
            DscParam.DescricaoPL = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTNO Then
            DscParam.DescricaoNO = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTTH Then
            DscParam.DescricaoTH = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTDE Then
            DscParam.DescricaoDE = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTCN Then
            DscParam.DescricaoCN = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTSA Then
            DscParam.DescricaoSA = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTNL Then
            DscParam.DescricaoNL = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTHU Then
            DscParam.DescricaoHU = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTHR Then
            DscParam.DescricaoHR = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTBA Then
            DscParam.DescricaoBA = Descricao.Text.Trim
        ElseIf Idioma = IdiomasExtraPT.TXTSR Then
            DscParam.DescricaoSR = Descricao.Text.Trim
        Else
            DscParam.DescricaoPT = Descricao.Text.Trim
        End If
    End Sub

#End Region

End Class
