' Shows a Crystal Reports viewer, puts a PDF export button at the front of its toolbar when the
' form loads, and releases the report when the form closes. On load, the product from Principal is
' handed to the Funções instance, which then supplies the icon and the button text. ExportarPDF
' uses the same instance for the dialog title. On closing, the tables of the report and its
' subreports are disposed, then the report, the viewer and the form, and a garbage collection is
' forced.
Option Explicit On

Public Class ImpRel
    Private Funções As New ObsaRen.Functions

    ''' <summary>
    ''' Escape sets the result to Cancel, but the key still passes to the base handler.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub ImpRel_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' With no report loaded, the report cleanup is skipped but the viewer is still disposed.
        Dim CrRep As CrystalDecisions.CrystalReports.Engine.ReportDocument = DirectCast(Me.CRViewer.ReportSource, CrystalDecisions.CrystalReports.Engine.ReportDocument)

        Dim crTable As CrystalDecisions.CrystalReports.Engine.Table
        If CrRep IsNot Nothing Then
        For Each crTable In CrRep.Database.Tables
            crTable.Dispose()
        Next

        Dim rptDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument

        ' Each subreport's tables go before its Database, and the main Database only after all
        ' subreports, so children are released before their parent.
        For Each rptDocument In CrRep.Subreports
            For Each crTable In rptDocument.Database.Tables
                crTable.Dispose()
            Next
            rptDocument.Database.Dispose()
        Next
        CrRep.Database.Dispose()
        CrRep.Close()
        CrRep.Dispose()
        CrRep = Nothing
        End If
        Me.CRViewer.Dispose()
        Me.CRViewer = Nothing
        MyBase.Dispose()
        GC.Collect()
        Try : GC.WaitForFullGCComplete() : Catch ex As NotImplementedException : End Try ' Mono: not implemented
    End Sub

    Private Sub ImpRel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Funções.Produto = Principal.Produto

        Me.Icon = Funções.LerIcon()

        Me.CRViewer.ShowLogo = False
        Me.CRViewer.Zoom(1)

        For Each c As Control In Me.CRViewer.Controls
            ' Only a control whose type is exactly ToolStrip matches, not a subclass.
            If c.GetType Is GetType(ToolStrip) Then
                Dim StripControl As ToolStrip = TryCast(c, ToolStrip)
                If StripControl IsNot Nothing Then
                    ' The items are copied out and the strip cleared so the button can be added
                    ' first and the old items after it. With 10 items, the array spans 0 to 9 and
                    ' the button lands at index 0 of 11.
                    Dim Itens(StripControl.Items.Count - 1) As ToolStripItem
                    StripControl.Items.CopyTo(Itens, 0)
                    StripControl.Items.Clear()

                    Dim TSBPDF As New ToolStripButton()
                    TSBPDF.DisplayStyle = ToolStripItemDisplayStyle.Image
                    TSBPDF.Image = My.Resources.Pdf
                    TSBPDF.Text = Funções.LoadString("F3007")
                    TSBPDF.ToolTipText = Funções.LoadString("F3007")

                    'Subscreva o evento Click:
                    AddHandler TSBPDF.Click, AddressOf ExportarPDF
                    StripControl.Items.Add(TSBPDF)
                    StripControl.Items.AddRange(Itens)
                End If
            End If
        Next
    End Sub
    Public Sub ExportarPDF(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Using S_As_F As New SaveFileDialog()

        Dim CrRep As CrystalDecisions.CrystalReports.Engine.ReportDocument = DirectCast(Me.CRViewer.ReportSource, CrystalDecisions.CrystalReports.Engine.ReportDocument)

        ' With no report loaded, no dialog opens and only a beep is given.
        If CrRep IsNot Nothing Then
            With S_As_F
                .AddExtension = True
                .CheckFileExists = False
                .CheckPathExists = True
                .DefaultExt = "pdf"
                .Filter = "PDF (*.pdf) |*.pdf"
                .Title = Funções.LoadString("F3007")

                If .ShowDialog() = DialogResult.OK Then
                    Try
                        ' A failed export is not rethrown; its message is shown in the Erro
                        ' dialog.
                        CrRep.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, .FileName)
                    Catch ex As Exception
                        Dim Erro As New ObsaRen.Erro()
                        Erro.Produto = Principal.Produto
                        Erro.CodErro.Text = ex.Message
                        Erro.ShowDialog()
                    End Try
                End If
            End With
        Else
            Beep()
        End If
        End Using
    End Sub
End Class
