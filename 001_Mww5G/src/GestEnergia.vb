' Shows one energy analysis header (code, description, year) and the meters recorded against it,
' and writes the header to GestEnergia. The form reads Tag at Load: "AbrirEnergia" loads the
' analysis whose number is the Tag of Analise1's selected row; any other tag starts a new one
' under the CodRegisto the caller set. The header is written by GravarEnergia, first as an insert
' and afterwards as updates, and Incluir forces that insert before a meter can be added. Meter
' editing runs in GestEngContador dialogs, which reach the list through the shared LV1 and
' RegAlterado.
Imports ObsaRen

''' <summary>
''' An energy analysis (GestEnergia row: code, description, year) and its meters (GestEngContador
''' rows, edited in GestEngContador), opened from Analise1. Tag "AbrirEnergia" edits the analysis
''' selected in Analise1.ListView; "IncluirEnergia" creates the one numbered CodRegisto. LV1 and
''' RegAlterado are the meter list and its changed flag as GestEngContador reads and sets them.
''' </summary>
Public Class GestEnergia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' LV1 is Shared, so it refers to the list of whichever GestEnergia last assigned it. A
    ''' GestEngContador dialog opened from here writes through it into this form's list.
    ''' </summary>
    Public Shared LV1 As ListView
    Public Shared RegAlterado As Boolean

    ''' <summary>
    ''' CodRegisto is the analysis number, stored as UltAnlEng; a new analysis must have it set
    ''' before ShowDialog.
    ''' </summary>
    Public CodRegisto As Integer

    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Gravada records whether the GestEnergia row already exists: False means the next save
    ''' inserts, True means it updates.
    ''' </summary>
    Private Gravada As Boolean = False

    Friend Codigo As New TextBox, Descricao As New TextBox, Ano As New TextBox
    ''' <summary>
    ''' Single selection with FullRowSelect keeps SelectedItems(0) as the one meter that Abrir
    ''' opens.
    ''' </summary>
    Friend WithEvents LVContadores As New ListView With {.View = View.Details, .FullRowSelect = True, .HideSelection = False, .MultiSelect = False}
    Friend WithEvents Incluir As New Button, Abrir As New Button
    Friend WithEvents OK As New Button, Cancelar As New Button

    Public Sub New()
        Text = Funções.LoadString("F1202")
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        KeyPreview = True
        Dim Y As Integer = 12
        ' Each pair holds a caption key and its TextBox, typed as Object, hence the DirectCast
        ' calls. Rows are 26 pixels apart, so they sit at Y 12, 38 and 64 and leave Y at 90.
        For Each Par In {({"F0181", Codigo}), ({"F0137", Descricao}), ({"F0556", Ano})}
            Controls.Add(New Label With {.Text = Funções.LoadString(Par(0)) & ":", .Location = New Point(12, Y + 3), .AutoSize = True})
            DirectCast(Par(1), TextBox).SetBounds(110, Y, If(Par(1) Is Descricao, 400, 100), 20)
            Controls.Add(DirectCast(Par(1), TextBox))
            Y += 26
        Next
        Codigo.MaxLength = 10 : Descricao.MaxLength = 50 : Ano.MaxLength = 4
        Controls.Add(New Label With {.Text = Funções.LoadString("F1131"), .Location = New Point(12, Y + 6), .AutoSize = True})
        ' With Y at 90, the caption label sits at 96 and the list spans 116 to 336, which places
        ' Incluir and Abrir at 342 and OK and Cancelar at 376.
        LVContadores.SetBounds(12, Y + 26, 600, 220)
        ' The six columns match the six values CarregarContadores adds per row: code, description,
        ' unit, energy type, factor and unit cost.
        For Each Coluna In {({"F0051", 120}), ({"F0137", 170}), ({"F0166", 60}), ({"F1224", 100}), ({"F1129", 70}), ({"F0200", 70})}
            LVContadores.Columns.Add(Funções.LoadString(Coluna(0)), CInt(Coluna(1)))
        Next
        Controls.Add(LVContadores)
        Dim X As Integer = 12
        For Each Botao In {({Incluir, "F0047"}), ({Abrir, "F0086"})}
            DirectCast(Botao(0), Button).Text = Funções.LoadString(Botao(1))
            DirectCast(Botao(0), Button).SetBounds(X, LVContadores.Bottom + 6, 75, 23)
            Controls.Add(DirectCast(Botao(0), Button))
            X += 81
        Next
        OK.Text = Funções.LoadString("F0075") : OK.SetBounds(456, LVContadores.Bottom + 40, 75, 23)
        Cancelar.Text = Funções.LoadString("F0076") : Cancelar.SetBounds(537, LVContadores.Bottom + 40, 75, 23)
        Controls.AddRange({OK, Cancelar})
        CancelButton = Cancelar
        ' The client height is OK.Bottom + 12 = 376 + 23 + 12 = 411, and the width of 624 leaves a
        ' 12-pixel margin after Cancelar, which ends at 612.
        ClientSize = New Size(624, OK.Bottom + 12)
        LV1 = LVContadores
    End Sub

    Private Sub GestEnergia_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' LV1 is set again here because another GestEnergia constructed later would have repointed
        ' the shared field. RegAlterado starts False for each showing.
        LV1 = LVContadores
        RegAlterado = False
        If CStr(Tag) = "AbrirEnergia" Then
            ' This path requires a selected row in Analise1.ListView whose Tag holds the analysis
            ' number, the same Tag GravarEnergia assigns when it adds a row.
            CodRegisto = CInt(Analise1.ListView.SelectedItems(0).Tag)
            ' Gravada is set so that OK updates the existing row instead of inserting a duplicate.
            Gravada = True
            Using DS As DataSet = Funções.BDSelect("SELECT CodAnlEng, DscAnlEng, AnoAnlEng FROM GestEnergia WHERE UltAnlEng = " & CodRegisto)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    With DS.Tables(0).Rows(0)
                        Codigo.Text = If(.IsNull("CodAnlEng"), "", CStr(.Item("CodAnlEng")))
                        Descricao.Text = If(.IsNull("DscAnlEng"), "", CStr(.Item("DscAnlEng")))
                        Ano.Text = If(.IsNull("AnoAnlEng"), "", CStr(.Item("AnoAnlEng")))
                    End With
                End If
            End Using
            CarregarContadores()
        Else
            ' A new analysis has no meters to load, so the year simply defaults to the current
            ' one.
            Ano.Text = CStr(Now.Year)
        End If
    End Sub

    Private Sub GestEnergia_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview lets Escape reach the form even when a child control has focus.
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>Lists the analysis' meters with the columns GestEngContador writes back into LV1.</summary>
    Private Sub CarregarContadores()
        LVContadores.Items.Clear()
        ' The LEFT JOIN keeps a meter listed even with no matching Objectos row, in which case its
        ' description and unit show empty. ORDER BY returns the meters in code order.
        Dim Sql As String = "SELECT GestEngContador.CodObjeto, Objectos.DscObjeto, Objectos.ObjRegUnd, GestEngContador.ObjTipEng, GestEngContador.FacCovEng, GestEngContador.CstUntEng " &
                            "FROM (GestEngContador LEFT JOIN Objectos ON GestEngContador.CodObjeto = Objectos.CodObjeto) WHERE GestEngContador.UltAnlEng = " & CodRegisto & " ORDER BY GestEngContador.CodObjeto"
        Using DS As DataSet = Funções.BDSelect(Sql)
            If DS.Tables.Count <> 0 Then
                For Each Dr As DataRow In DS.Tables(0).Rows
                    Dim Item As New ListViewItem(If(Dr.IsNull("CodObjeto"), "", CStr(Dr("CodObjeto")).ToUpper))
                    Item.SubItems.Add(If(Dr.IsNull("DscObjeto"), "", CStr(Dr("DscObjeto")).ToUpper))
                    Item.SubItems.Add(If(Dr.IsNull("ObjRegUnd"), "", CStr(Dr("ObjRegUnd")).ToUpper))
                    Item.SubItems.Add(If(Dr.IsNull("ObjTipEng"), "", CStr(Dr("ObjTipEng")).Trim))
                    Item.SubItems.Add(If(Dr.IsNull("FacCovEng"), "", CStr(Dr("FacCovEng"))))
                    ' A null cost shows as 0.000, and for example 1234.5 becomes "1,234.500" under
                    ' the current culture's separators.
                    Item.SubItems.Add(If(Dr.IsNull("CstUntEng"), 0.0, CDbl(Dr("CstUntEng"))).ToString("#,##0.000"))
                    LVContadores.Items.Add(Item)
                Next
            End If
        End Using
    End Sub

    ''' <summary>Writes the analysis header: a new row the first time, an update afterwards.</summary>
    Private Function GravarEnergia() As Boolean
        ' An empty code stops the save before any database call, so Gravada and the list stay as
        ' they were.
        If Codigo.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F0471"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        End If
        Dim Campos As New List(Of Functions.Param) From {
            New Functions.Param With {.Campo = "CodAnlEng", .Tipo = DbType.String, .Valor = Codigo.Text.Trim},
            New Functions.Param With {.Campo = "DscAnlEng", .Tipo = DbType.String, .Valor = Descricao.Text.Trim},
            New Functions.Param With {.Campo = "AnoAnlEng", .Tipo = DbType.Double, .Valor = CInt(Val(Ano.Text))}}
        ' Once the row exists, only the three header fields are rewritten, matched on UltAnlEng.
        If Gravada Then Return Funções.BDActualizar("GestEnergia", Campos.ToArray, "UltAnlEng = " & CodRegisto)
        ' An insert alone puts the key first, as it names the new row. If the insert fails,
        ' Gravada stays False and the next save tries the insert again.
        Campos.Insert(0, New Functions.Param With {.Campo = "UltAnlEng", .Tipo = DbType.Double, .Valor = CodRegisto})
        Gravada = Funções.BDInserir("GestEnergia", Campos.ToArray)
        If Gravada Then
            ' The new Analise1 row gets Tag = CodRegisto, so reopening it through "AbrirEnergia"
            ' finds this analysis.
            Dim Item As ListViewItem = Analise1.ListView.Items.Add(New ListViewItem(Codigo.Text.Trim) With {.Tag = CodRegisto})
            Item.SubItems.Add(Descricao.Text.Trim)
            Item.SubItems.Add(CStr(CInt(Val(Ano.Text))))
        End If
        Return Gravada
    End Function

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' AndAlso makes the access check run first, so GravarEnergia writes nothing when the user
        ' lacks ANL001.
        If Funções.VerificarAcesso(Principal.Utilizador, "ANL001", True) AndAlso GravarEnergia() Then
            ' Only an opened analysis updates its existing Analise1 row here, because a new one
            ' was already added by GravarEnergia on insert.
            If CStr(Tag) = "AbrirEnergia" Then
                With Analise1.ListView.SelectedItems(0)
                    .Text = Codigo.Text.Trim
                    .SubItems(1).Text = Descricao.Text.Trim
                    .SubItems(2).Text = CStr(CInt(Val(Ano.Text)))
                End With
            End If
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>A new analysis is written first, so its meters have a row to belong to.</summary>
    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click
        ' The meter dialog needs the header row to exist, so an unsaved analysis is written first
        ' and nothing opens if that save fails.
        If Not Gravada AndAlso Not GravarEnergia() Then Return
        With New GestEngContador With {.Tag = "IncluirObjecto", .CodRegisto = CodRegisto}
            .ShowDialog()
        End With
    End Sub

    Private Sub Abrir_Click(sender As Object, e As EventArgs) Handles Abrir.Click, LVContadores.DoubleClick
        If LVContadores.SelectedItems.Count = 0 Then
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Return
        End If
        With New GestEngContador With {.Tag = "AbrirObjecto", .CodRegisto = CodRegisto}
            ' GestEngContador receives the selected meter's code through the Tag of its CodObjecto
            ' control.
            .CodObjecto.Tag = LVContadores.SelectedItems(0).Text
            .ShowDialog()
        End With
    End Sub

End Class
