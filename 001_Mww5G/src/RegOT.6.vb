' Click handlers that route buttons and context-menu items on the RegOT form to the form's Abrir
' routines. Most handlers only forward the click to one routine. The document opener picks its
' routine from which document list has focus, and the note opener first checks that a note is
' selected.
Imports System.Drawing.Color
Imports CrystalDecisions.Shared
Imports PluginAcessos
Imports System.Windows.Forms.ListViewItem
Imports WindowsControl
Imports System.Data.SqlClient
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

#Region "Documentos"

    ''' <summary>
    ''' The LVPDocumentos list is checked before LVRDocumentos. If neither list has focus, the click
    ''' does nothing.
    ''' </summary>
    Private Sub AbrirDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirDoc.Click
        If LVPDocumentos.Focused Then AbrirPrvDocumento() : Exit Sub
        If LVRDocumentos.Focused Then AbrirRegDocumento() : Exit Sub
    End Sub

#End Region

#Region "Notas"

    ''' <summary>
    ''' Without a selected note, a localized message built from string keys F4328 and F0020 is shown
    ''' instead of opening anything.
    ''' </summary>
    Private Sub AbrirNota_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirNota.Click, CMNotasAbrir.Click
        If LVNotas.SelectedIndices.Count <> 0 Then AbrirOTNota() Else MsgBox(Funções.LoadString("F4328"), vbInformation, Funções.LoadString("F0020"))
        ' Focus goes back to LVNotas whether or not a note was opened, so the keyboard selection
        ' stays on the list.
        LVNotas.Select() : LVNotas.Focus()
    End Sub

#End Region

    ''' <summary>
    ''' Each P-prefixed button calls the matching AbrirPrv routine. The R-prefixed buttons further
    ''' down call the AbrirReg routines instead.
    ''' </summary>
    Private Sub AbrirPDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirPDocumento.Click
        AbrirPrvDocumento()
    End Sub

    Private Sub AbrirPedido_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirPedido.Click, AbrirPedidoMenuItem.Click
        AbrirPedidos()
    End Sub

    Private Sub AbrirPFerramentas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirPFerramentas.Click
        AbrirPrvFerramenta()
    End Sub

    Private Sub AbrirPMaoObra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirPMaoObra.Click
        AbrirPrvMaoObra()
    End Sub

    Private Sub AbrirPMateriais_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirPMateriais.Click
        AbrirPrvMaterial()
    End Sub

    ''' <summary>
    ''' The toolbar button and the readings context-menu item share this handler.
    ''' </summary>
    Private Sub AbrirPontoLeitura_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AbrirPontoLeitura.Click, CMLeiturasAbrir.Click
        AbrirRegLeitura()
    End Sub

    Private Sub AbrirPOutros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirPOutros.Click
        AbrirPrvOutros()
    End Sub

    ''' <summary>
    ''' The toolbar button and the preparations context-menu item share this handler.
    ''' </summary>
    Private Sub AbrirPreparacao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirPreparacao.Click, CMPreparacoesAbrir.Click
        AbrirRegPrep()
    End Sub

    Private Sub AbrirRDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirRDocumento.Click
        AbrirRegDocumento()
    End Sub

    Private Sub AbrirRFerramentas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirRFerramentas.Click
        AbrirRegFerramenta()
    End Sub

    Private Sub AbrirRMaoObra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirRMaoObra.Click
        AbrirRegMaoObra()
    End Sub

    Private Sub AbrirRMateriais_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirRMateriais.Click
        AbrirRegMaterial()
    End Sub

    Private Sub AbrirROutros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirROutros.Click
        AbrirRegOutros()
    End Sub

End Class
