' Decides whether a user may use two add-on modules, returning True or False and, when access is
' refused, optionally showing a localized message. Both checks follow the same path: the SUPORTE
' user passes at once, and the product code decides whether a license check is needed. For the
' listed products, the license read from ChaveLicenciamento is compared against the date part of
' DataFimLicenciamento according to the module's license type. A module with no license type is
' activated on the spot and allowed.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports CrystalDecisions
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports System.Data.Entity

Partial Public Class License

    Function VerificarCORC(Utilizador As Parametros.Funcionario, Optional Show As Boolean = True) As Boolean
        Dim Ft As New Functions
        VerificarCORC = False
        Ft.Produto = Produto
        Dim dif As TimeSpan
        Dim PRD As New Properties
        PRD.Produto = Produto
        If Utilizador.CodFuncionario = "SUPORTE" Then Return True
        Dim Permitido As Boolean = False
        ' Products ending in E get this module without reading the license, while any product in
        ' neither branch leaves Permitido False.
        If Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE" Then
            Permitido = True
        ElseIf Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then
            Dim PrdTemp = VerificarLicenciamento(ChaveLicenciamento)
            If PrdTemp.TipoLicCOrc = TipoLic.NONE Then
                ActivarCORC()
                Permitido = True
            ElseIf PrdTemp.TipoLicCOrc = TipoLic.USEIT Then
                ' USEIT and EMPRESTADO pass while the module end date is not before
                ' DataFimLicenciamento; e.g. an end date of 10 March against 9 March gives 1 day
                ' and is allowed, against 11 March it gives -1 and is refused.
                dif = PrdTemp.DataLicFimCOrc - DataFimLicenciamento.Date
                If dif.TotalDays >= 0 Then
                    Permitido = True
                End If
            ElseIf PrdTemp.TipoLicCOrc = TipoLic.KEEPIT Then
                Permitido = True
            ElseIf PrdTemp.TipoLicCOrc = TipoLic.TRYIT Then
                ' TRYIT allows 30 days from the trial start; a trial begun on 1 June stays allowed
                ' while DataFimLicenciamento is no later than 1 July.
                dif = PrdTemp.DataLicCOrc.AddDays(30) - DataFimLicenciamento.Date
                If dif.TotalDays >= 0 Then
                    Permitido = True
                End If
            ElseIf PrdTemp.TipoLicCOrc = TipoLic.EMPRESTADO Then
                dif = PrdTemp.DataLicFimCOrc - DataFimLicenciamento.Date
                If dif.TotalDays >= 0 Then
                    Permitido = True
                End If
            End If
        End If

        ' The message appears only when Show is True, so callers can check silently.
        If Not Permitido Then
            'Bloquear utilizador
            If Show Then MsgBox(Ft.LoadString("F2551") & Environment.NewLine & Ft.LoadString("F2552"), vbInformation + vbOKOnly, Ft.LoadString("F0020"))
        End If

        Return Permitido
    End Function
    Function VerificarENCS(Utilizador As Parametros.Funcionario, Optional Show As Boolean = True) As Boolean
        Dim Ft As New Functions
        VerificarENCS = False
        Ft.Produto = Produto
        If Utilizador.CodFuncionario = "SUPORTE" Then Return True

        Dim dif As TimeSpan
        Dim Permitido As Boolean = False
        ' No product grants this module without reading the license, so any product outside these
        ' three is refused unless the user is SUPORTE.
        If Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then
            Dim PrdTemp = VerificarLicenciamento(ChaveLicenciamento)
            If PrdTemp.TipoLicEncs = TipoLic.NONE Then
                ActivarENCS()
                Permitido = True
            ElseIf PrdTemp.TipoLicEncs = TipoLic.USEIT Then
                dif = PrdTemp.DataLicFimEncs - DataFimLicenciamento.Date
                If dif.TotalDays >= 0 Then
                    Permitido = True
                End If
            ElseIf PrdTemp.TipoLicEncs = TipoLic.KEEPIT Then
                Permitido = True
            ElseIf PrdTemp.TipoLicEncs = TipoLic.TRYIT Then
                ' Same 30-day trial rule as in VerificarCORC, counted from DataLicEncs.
                dif = PrdTemp.DataLicEncs.AddDays(30) - DataFimLicenciamento.Date
                If dif.TotalDays >= 0 Then
                    Permitido = True
                End If
            ElseIf PrdTemp.TipoLicEncs = TipoLic.EMPRESTADO Then
                dif = PrdTemp.DataLicFimEncs - DataFimLicenciamento.Date
                If dif.TotalDays >= 0 Then
                    Permitido = True
                End If
            End If
        End If
        If Not Permitido Then
            'Bloquear utilizador
            If Show Then MsgBox(Ft.LoadString("F2851") & Environment.NewLine & Ft.LoadString("F2552"), vbInformation + vbOKOnly, Ft.LoadString("F0020"))
        End If
        Return Permitido
    End Function


End Class
