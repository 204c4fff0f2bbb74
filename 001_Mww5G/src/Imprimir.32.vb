' Produces the stock valuation report for all items. It loads the "VlrStkA" Crystal Reports
' template and appends the form's selection condition. It then fills the report's formula fields
' with localized captions, the company name, the filter text and the description. The report is
' shown in a modal viewer, sent to the printer, or both, depending on the form's check boxes, and
' it is always closed afterwards.
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen
Imports GalteTra
Imports GalteTra.Database
Imports WinCtrl
Imports Mww5G.Main
Imports Mww5G.My
Imports ObsaRen.Principal


Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

#Region "Relatórios da Contabilidade"
    Public Sub ImprimirValoresStockTodosData()
        Dim sFiltImp As String = String.Empty
        Dim RelImp As New ImpRel
        Dim auxReport = New ReportDocument
        Main.CarregarRelatorio("VlrStkA", auxReport)
        If Not auxReport Is Nothing Then
            Try
                With auxReport
                    ' Condição is concatenated straight onto the template's existing selection
                    ' formula, so it must be valid Crystal syntax in that position.
                    .RecordSelectionFormula = .RecordSelectionFormula & Condição
                    sFiltImp = Funções.FixString(Filtro)
                    ' Formula values are single-quoted literals, so each CR closes the literal,
                    ' inserts Chr(10) and reopens it. For example, "A" CR LF "B" becomes 'A' +
                    ' Chr(10) + 'B' and prints on two lines. The leftover LF is removed next.
                    sFiltImp = Replace(sFiltImp, vbCr, "' + Chr(10) + '")
                    sFiltImp = Replace(sFiltImp, vbLf, "")
                    ' Only fields whose names appear below are overwritten. Any other formula
                    ' field keeps the text from the template.
                    For Each myformularFields As FormulaFieldDefinition In .DataDefinition.FormulaFields
                        Select Case myformularFields.Name
                            Case "res_tit" : myformularFields.Text = "'" & Funções.LoadImpString("F2176") & "'"
                            Case "ExiRodEmp" : myformularFields.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
                            Case "res_filtro" : myformularFields.Text = "'" & Funções.LoadImpString("F0180") & ":'"
                            Case "res_filtroimp" : myformularFields.Text = "'" & sFiltImp & "'"
                            Case "res_texto" : myformularFields.Text = "'" & Funções.LoadImpString("F0083") & ":'"
                            Case "res_textoimp" : myformularFields.Text = "'" & Funções.FixString(Descritivo) & "'"
                            Case "idioma" : myformularFields.Text = "'" & Funções.FixString(CStr(Propriedades.Idioma)) & "'"
                            Case "res_cod" : myformularFields.Text = "'" & Funções.LoadImpString("F1943") & "'"
                            Case "res_local" : myformularFields.Text = "'" & Funções.LoadImpString("F2018") & "'"
                            Case "res_exist" : myformularFields.Text = "'" & Funções.LoadImpString("F1951") & "'"
                            Case "res_und" : myformularFields.Text = "'" & Funções.LoadImpString("F0166") & "'"
                            Case "res_cstunit" : myformularFields.Text = "'" & Funções.LoadImpString("F0118") & "'"
                            Case "res_valor" : myformularFields.Text = "'" & Funções.LoadImpString("F0103") & "'"
                            Case "res_subtot" : myformularFields.Text = "'" & Funções.LoadImpString("F0142") & ":'"
                            Case "res_total" : myformularFields.Text = "'" & Funções.LoadImpString("F0100") & ":'"
                            Case "res_ntk" : myformularFields.Text = "'" & Funções.LoadImpString("F0020") & "'"
                        End Select
                    Next
                End With
                ' The two check boxes are tested independently. If both are checked, the modal
                ' viewer closes before printing starts.
                If ParaEcrã.Checked Then
                    With RelImp
                        .CRViewer.ReportSource = auxReport
                        .Text = Funções.LoadString("F2176")
                        .ShowDialog()
                    End With
                End If
                If ParaImpressora.Checked Then Main.ImprimirRelatório(auxReport)
            Catch ex As Exception
                ' Any failure while filling, showing or printing is reported in the error dialog
                ' and is not rethrown.
                Dim ERR As New Erro With {.Produto = Produto}
                ERR.CodErro.Text = ex.Message
                ERR.ShowDialog()
            Finally
                ' This runs only after the modal viewer has closed, so the report is never closed
                ' while it is still on screen.
                If auxReport IsNot Nothing Then auxReport.Close() : auxReport.Dispose()
            End Try
        End If
        ' The viewer form is disposed even when it was never shown.
        RelImp.Dispose()
    End Sub

#End Region

End Class
