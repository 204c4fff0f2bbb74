' Builds a fixed-size filter dialog in code. When Procurar is clicked, the three text fields and
' the active check box become three outputs that run side by side. The SQL condition is kept in
' Condicao. The report condition and the readable filter are written straight into
' Contratos.CondImprimir and Contratos.FiltroContratos. Procurar_Click resets all three before
' Acrescentar appends one criterion for each non-empty field, so each run replaces the previous
' filter rather than adding to it. Every clause starts with "AND " and ends with a space, so the
' whole string can follow a base condition.
Imports ObsaRen

''' <summary>
''' The set (filter) dialog of the contracts window (Contratos): code, name, entity (cost centre,
''' client or supplier, by code or name) and whether only active contracts are listed. On OK,
''' Condicao holds the SQL condition for Contratos.CarregarContratos, and Contratos.CondImprimir and
''' Contratos.FiltroContratos the report condition and the readable filter.
''' </summary>
Public Class ConjuntoContratos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both helpers receive Principal.Produto when the form is created, so the LoadString calls in
    ''' New already read that product's strings.
    ''' </summary>
    Private Funcoes As New Functions With {.Produto = Principal.Produto}
    Private Propriedades As New Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Holds the clauses, each beginning with "AND " and ending with a space. It is left unchanged
    ''' when the dialog is cancelled.
    ''' </summary>
    Public Condicao As String = String.Empty

    Friend CodContrato As New TextBox, NomContrato As New TextBox, Entidade As New TextBox
    Friend CBActivo As New CheckBox
    Friend WithEvents Procurar As New Button, Limpar As New Button

    Public Sub New()
        Text = Funcoes.LoadString("F0190")
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        KeyPreview = True
        Dim Y As Integer = 12
        ' Each pair is a resource key and its text box. Rows are 26 pixels apart from Y = 12, so
        ' they sit at 12, 38 and 64, and the check box lands at 90.
        For Each Par In {({"F0181", CodContrato}), ({"F0137", NomContrato}), ({"F0105", Entidade})}
            Controls.Add(New Label With {.Text = Funcoes.LoadString(Par(0)) & ":", .Location = New Point(12, Y + 3), .AutoSize = True})
            DirectCast(Par(1), TextBox).SetBounds(130, Y, 222, 20)
            Controls.Add(DirectCast(Par(1), TextBox))
            Y += 26
        Next
        CBActivo.Text = Funcoes.LoadString("F5187") : CBActivo.SetBounds(130, Y, 222, 20) : Controls.Add(CBActivo)
        ' The buttons sit 32 pixels under the check box row. With Y = 90 they are at 122, and the
        ' client height becomes 122 + 23 + 12 = 157.
        Limpar.Text = Funcoes.LoadString("F0002") : Limpar.SetBounds(196, Y + 32, 75, 23)
        Procurar.Text = Funcoes.LoadString("F0003") : Procurar.SetBounds(277, Y + 32, 75, 23)
        Controls.AddRange({Limpar, Procurar})
        AcceptButton = Procurar
        ClientSize = New Size(364, Procurar.Bottom + 12)
    End Sub

    Private Sub ConjuntoContratos_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' With KeyPreview on, Escape reaches the form first. Closing as Cancel leaves Condicao and
        ' the Contratos fields as they were.
        If e.KeyCode = Keys.Escape Then DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click
        CodContrato.Text = "" : NomContrato.Text = "" : Entidade.Text = ""
        ' Clearing restores the default of listing only active contracts. Nothing is rebuilt until
        ' Procurar is clicked.
        CBActivo.Checked = True
    End Sub

    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click
        ' The three outputs are reset together so they stay in step. With every field empty and
        ' CBActivo unchecked, all three stay empty.
        Condicao = "" : Contratos.CondImprimir = "" : Contratos.FiltroContratos = ""
        If CodContrato.Text <> "" Then Acrescentar("Contratos.CodContra LIKE '{0}'", "{{Contratos.CodContra}} LIKE '{0}'", CodContrato.Text, "F0181")
        If NomContrato.Text <> "" Then Acrescentar("Contratos.NomContra LIKE '{0}'", "{{Contratos.NomContra}} LIKE '{0}'", NomContrato.Text, "F0137")
        If Entidade.Text <> "" Then
            ' The single entity value is tried against the cost centre, client and supplier code
            ' and name columns in one OR group, so a match on any of them keeps the contract. The
            ' report form names the joined tables Forneced and Forneced_1.
            Acrescentar("(Contratos.CodCenCst LIKE '{0}' OR Cencusto.DscCenCst LIKE '{0}' OR Contratos.CodCliNte LIKE '{0}' OR ForCliente.NomFtsFcd LIKE '{0}' OR Contratos.CodForNcd LIKE '{0}' OR ForFornecedor.NomFtsFcd LIKE '{0}')",
                        "({{Contratos.CodCenCst}} LIKE '{0}' OR {{Cencusto.DscCenCst}} LIKE '{0}' OR {{Contratos.CodCliNte}} LIKE '{0}' OR {{Forneced.NomFtsFcd}} LIKE '{0}' OR {{Contratos.CodForNcd}} LIKE '{0}' OR {{Forneced_1.NomFtsFcd}} LIKE '{0}')",
                        Entidade.Text, "F0105")
        End If
        If CBActivo.Checked Then
            ' The active flag is written as True for the JET engine and as 1 otherwise. The report
            ' condition always compares with True.
            Condicao &= "AND Contratos.FlgContra = " & If(Propriedades.MotorBD = "JET", "True", "1") & " "
            Contratos.CondImprimir &= "AND {Contratos.FlgContra} = True "
            Contratos.FiltroContratos &= If(Contratos.FiltroContratos = "", "", Environment.NewLine) & CBActivo.Text
        End If
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Adds one criterion to the SQL condition, the report condition and the readable filter.</summary>
    Private Sub Acrescentar(ByVal SQL As String, ByVal Formula As String, ByVal Valor As String, ByVal Texto As String)
        ' String.Format puts the value at every {0}. The doubled braces in Formula come out
        ' single, so "{{Contratos.CodContra}} LIKE '{0}'" becomes "{Contratos.CodContra} LIKE
        ' 'value'".
        Condicao &= "AND " & String.Format(SQL, Funcoes.FixString(Valor.ToSearchBox)) & " "
        Contratos.CondImprimir &= "AND " & String.Format(Formula, Funcoes.FixString(Valor.ToSearchBoxPrint)) & " "
        ' Readable lines are separated by new lines, with none before the first. Each line shows
        ' the caption and the typed value, in parentheses and unaltered.
        Contratos.FiltroContratos &= If(Contratos.FiltroContratos = "", "", Environment.NewLine) & Funcoes.LoadString(Texto) & " (" & Valor & ")"
    End Sub

End Class
