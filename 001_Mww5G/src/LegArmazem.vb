Imports ObsaRen

''' <summary>
''' Status legend of the warehouse article list (Materiais, Armazem), beside LegObjectos and LegOT:
''' the stock icons that the list gives against the minimum and safety stock, and inactive articles.
''' </summary>
Public Class LegArmazem
    Inherits System.Windows.Forms.Form

    Private ReadOnly Funcoes As New Functions With {.Produto = Principal.Produto}

    Public Sub New()
        Dim Minimo As String = Funcoes.LoadString("F1956")
        Legenda.Construir(Me, Funcoes, {
            (My.Resources.StockVerde26, "Stock > " & Minimo),
            (My.Resources.StockAmarelo26, "Stock <= " & Minimo),
            (My.Resources.StockVermelho26, "Stock <= " & Funcoes.LoadString("F1957")),
            (My.Resources.Stock26, Minimo & " = 0"),
            (My.Resources.ItemArtigoSaida26, Funcoes.LoadString("F0703"))})
    End Sub

End Class

''' <summary>Status legend of the article master list (Materiais, MestreArtigos): active and inactive articles.</summary>
Public Class LegMestreArtigos
    Inherits System.Windows.Forms.Form

    Private ReadOnly Funcoes As New Functions With {.Produto = Principal.Produto}

    Public Sub New()
        Legenda.Construir(Me, Funcoes, {
            (My.Resources.Stock26, Funcoes.LoadString("F5187")),
            (My.Resources.ItemArtigoSaida26, Funcoes.LoadString("F0703"))})
    End Sub

End Class

''' <summary>Lays out a legend dialog: one picture and text per row in a group box, and a Fechar button; Escape closes it.</summary>
Friend Module Legenda

    Friend Sub Construir(Janela As Form, Funcoes As Functions, Linhas As (Imagem As Image, Texto As String)())
        Dim GB As New GroupBox With {.Location = New Point(12, 8), .Width = 300}
        Dim Y As Integer = 20
        For Each Linha In Linhas
            GB.Controls.Add(New PictureBox With {.Image = Linha.Imagem, .SizeMode = PictureBoxSizeMode.CenterImage, .Bounds = New Rectangle(12, Y, 32, 32)})
            GB.Controls.Add(New Label With {.Text = Linha.Texto, .AutoSize = True, .Location = New Point(52, Y + 9)})
            Y += 40
        Next
        GB.Height = Y + 4
        Dim Fechar As New Button With {.Text = Funcoes.LoadString("F0004"), .DialogResult = System.Windows.Forms.DialogResult.OK, .Bounds = New Rectangle(237, GB.Bottom + 8, 75, 23)}
        With Janela
            .Text = Funcoes.LoadString("F1706")
            .FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            .MaximizeBox = False : .MinimizeBox = False : .ShowInTaskbar = False
            .StartPosition = FormStartPosition.CenterParent
            .KeyPreview = True
            .Controls.Add(GB) : .Controls.Add(Fechar)
            .AcceptButton = Fechar : .CancelButton = Fechar
            .ClientSize = New Size(324, Fechar.Bottom + 12)
        End With
    End Sub

End Module
