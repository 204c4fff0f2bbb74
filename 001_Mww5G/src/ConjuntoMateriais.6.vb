' Lets the user pick a materials class, family or subfamily, or an object, through dialogs shared
' on Principal, and keeps the chosen codes in the Tag of CodClasse, CodFamilia, CodSubFamilia and
' CodObjecto. Each picker passes the current tags to the dialog so it can open at them, stops
' unless the result is OK, writes the tags from the selected node, and then reloads the data.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports Mww
Imports Mww.Mww5G.IE_Analisador
Imports Mww.ScriptFunctions
Imports Mww.Studio_5G.Item
Imports Mww.Studio_5G.Studio

Partial Public Class ConjuntoMateriais
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    Public Class Artigo
        Public Property CodArtigo As String
        Public Property QtdArtigo As String
    End Class

    Public Sub SeleccionarClasse()
        With Principal.SelNormaMateriais
            .Parametrização = False
            .Nível = 1
            If CodClasse.Tag <> "" Then .Nível1 = CodClasse.Tag
            If .ShowDialog <> DialogResult.OK Then Exit Sub
            ' At level 1 the selected node is itself the class.
            CodClasse.Tag = .TVParam.SelectedNode.Tag
            CarregarMestreArtigos()
        End With
    End Sub

    Public Sub SeleccionarFamilia()
        With Principal.SelNormaMateriais
            .Parametrização = False
            .Nível = 2
            If CodClasse.Tag <> "" Then .Nível1 = CodClasse.Tag
            If CodFamilia.Tag <> "" Then .Nível2 = CodFamilia.Tag
            If .ShowDialog <> DialogResult.OK Then Exit Sub
            ' A family node sits under its class. The subfamily tag is cleared so it cannot point
            ' into the old family.
            CodClasse.Tag = .TVParam.SelectedNode.Parent.Tag
            CodFamilia.Tag = .TVParam.SelectedNode.Tag
            CodSubFamilia.Tag = ""
            CarregarMestreArtigos()
        End With
    End Sub

    Public Sub SeleccionarObjecto()
        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog <> DialogResult.OK Then Exit Sub
            ' The first selected item is used. Picking the same object again exits without
            ' reloading.
            If CodObjecto.Tag = .LVParam.SelectedItems.Item(0).Text Then Exit Sub
            CodObjecto.Tag = .LVParam.SelectedItems.Item(0).Text
            CarregarObjecto()
        End With
    End Sub

    Public Sub SeleccionarSubFamilia()
        With Principal.SelNormaMateriais
            .Parametrização = False
            .Nível = 3
            If CodClasse.Tag <> "" Then .Nível1 = CodClasse.Tag
            If CodFamilia.Tag <> "" Then .Nível2 = CodFamilia.Tag
            If CodSubFamilia.Tag <> "" Then .Nível3 = CodSubFamilia.Tag
            If .ShowDialog <> DialogResult.OK Then Exit Sub
            ' A subfamily node is two levels below its class, so the grandparent gives the class
            ' and the parent gives the family.
            CodClasse.Tag = .TVParam.SelectedNode.Parent.Parent.Tag
            CodFamilia.Tag = .TVParam.SelectedNode.Parent.Tag
            CodSubFamilia.Tag = .TVParam.SelectedNode.Tag
            CarregarMestreArtigos()
        End With
    End Sub
End Class
