' A login dialog that re-checks the current employee's password and then claims one licensed
' workstation slot for the product. Produto and Funcionario must be set before the form loads. The
' password box doubles as its own placeholder: a gray ForeColor marks hint mode, and the key,
' focus and mouse handlers all test that colour. OK runs VerificarUtilizador, which reads the
' stored password and disabled flag and then calls VerificarPostos. VerificarPostos compares the
' rows in LogPostos against the licensed slot count and either inserts a row or opens the
' LogPostos window.
Imports System.Data
Public Class RenovarPosto
    Private ReadOnly Funcoes As New Functions
    Private ReadOnly Licenciamento As New License
    ''' <summary>
    ''' Licensed slot count, replaced by the value from the license each time VerificarPostos runs.
    ''' </summary>
    Private Postos As Integer = 2
    ''' <summary>
    ''' Extra slots, set only when the license grants a non-zero number whose end date is today or
    ''' later; otherwise it keeps its current value.
    ''' </summary>
    Private PostosEmp As Integer = 0
    ''' <summary>
    ''' True between KeyDown and KeyUp, so KeyPress and TextChanged can tell typed edits from text
    ''' the code assigns.
    ''' </summary>
    Private Tecla As Boolean = False
    Public Produto As String
    Public Funcionario As Parametros.Funcionario

    Private Sub RenovarPosto_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Both helpers get the product before any LoadString call, so Produto must already be set.
        Funcoes.Produto = Produto
        Licenciamento.Produto = Produto
        '
        With Funcoes
            Me.Text = .LoadString("F5090")
            '
            Utilizador.Text = Funcionario.CodFuncionario
            '
            PalavraPasse.ForeColor = Drawing.Color.Gray
            PalavraPasse.Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            ' ChrW(0) turns masking off so the hint text is readable.
            PalavraPasse.PasswordChar = Microsoft.VisualBasic.ChrW(0)
            PalavraPasse.Text = .LoadString("F0561")
            '
            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
        End With
    End Sub
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancelar.Click
        ' Setting DialogResult closes the modal dialog and reports Cancel to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK.Click
        If VerificarUtilizador() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            ' After a failed check the box returns to hint mode; Tecla is False here, so
            ' TextChanged ignores the clearing.
            PalavraPasse.Text = ""
            PalavraPasse.ForeColor = Drawing.Color.Gray
            PalavraPasse.Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            PalavraPasse.PasswordChar = Microsoft.VisualBasic.ChrW(0)
            PalavraPasse.Text = Funcoes.LoadString("F0561")
            PalavraPasse.SelectionStart = 0
            PalavraPasse.SelectionLength = 0
        End If
    End Sub
    Private Sub PalavraPasse_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles PalavraPasse.GotFocus
        ' In hint mode the caret goes to the start rather than selecting the hint.
        If PalavraPasse.ForeColor = Drawing.Color.Gray Then
            PalavraPasse.SelectionStart = 0
            PalavraPasse.SelectionLength = 0
        Else
            PalavraPasse.SelectAll()
        End If
    End Sub
    Private Sub PalavraPasse_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles PalavraPasse.KeyDown
        Tecla = True
        ' In hint mode, key handling such as Delete is suppressed so the hint cannot be edited;
        ' printable characters are dealt with in KeyPress.
        If PalavraPasse.ForeColor = Drawing.Color.Gray Then
            e.Handled = True
        End If
    End Sub
    Private Sub PalavraPasse_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles PalavraPasse.KeyPress
        ' Backspace is passed through; spaces are always rejected.
        If Tecla And e.KeyChar <> vbBack Then
            If e.KeyChar = " " Then
                e.Handled = True
            ElseIf PalavraPasse.ForeColor = Drawing.Color.Gray Then
                ' The first real character replaces the hint. Tecla is cleared before Text is set
                ' so TextChanged does not restore the hint, and Wingdings with mask "l" hides the
                ' input. For example, typing "a" over the hint leaves Text = "a", masked, with the
                ' caret at 1.
                Tecla = False
                PalavraPasse.ForeColor = SystemColors.ControlText
                PalavraPasse.Font = New Font("Wingdings", 11.25, FontStyle.Regular, GraphicsUnit.Point, CType(2, Byte))
                PalavraPasse.PasswordChar = "l"
                PalavraPasse.Text = e.KeyChar
                PalavraPasse.SelectionStart = PalavraPasse.Text.Length
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub PalavraPasse_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles PalavraPasse.KeyUp
        Tecla = False
    End Sub
    Private Sub PalavraPasse_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PalavraPasse.MouseDown
        If PalavraPasse.ForeColor = Drawing.Color.Gray Then
            PalavraPasse.SelectionStart = 0
            PalavraPasse.SelectionLength = 0
        End If
    End Sub
    Private Sub PalavraPasse_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PalavraPasse.TextChanged
        ' When the user deletes the last character, Text becomes "" while Tecla is True, and hint
        ' mode is restored.
        If Tecla AndAlso PalavraPasse.Text = "" Then
            PalavraPasse.ForeColor = Drawing.Color.Gray
            PalavraPasse.Font = New Font("Segoe UI", 11.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            PalavraPasse.PasswordChar = Microsoft.VisualBasic.ChrW(0)
            PalavraPasse.Text = Funcoes.LoadString("F0561")
            PalavraPasse.SelectionStart = 0
            PalavraPasse.SelectionLength = 0
        End If
    End Sub
    Private Sub PnlUtilizador_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PnlPalavraPasse.Paint, PnlUtilizador.Paint
        ' sender is late-bound, so width and height are resolved at run time; subtracting 1 keeps
        ' the border inside the panel.
        Dim Retangulo As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Retangulo)
    End Sub
    Public Function VerificarPostos() As Boolean
        Dim Param(4) As Functions.Param
        'Janela Log
        Dim FrmLogPostos As LogPostos
        'Verifica Postos Licenciados
        Dim PrdLicenciamento As License.PrdLicenciamento
        '
        Dim PostoExistente As Boolean = False
        '
        PrdLicenciamento = Licenciamento.VerificarLicenciamento(Licenciamento.ChaveLicenciamento)
        '
        Postos = PrdLicenciamento.Postos
        '
        If PrdLicenciamento.PostosEmp <> 0 And PrdLicenciamento.DataLicFimPosto >= Now.Date Then
            PostosEmp = PrdLicenciamento.PostosEmp
        End If
        '
        'P/Query
        Using DsPostos As DataSet = Funcoes.BDSelect("SELECT CodFunCnr FROM LogPostos WHERE PrdIDName = '" & Funcoes.FixString(Produto) & "'")
            If DsPostos.Tables.Count <> 0 Then
                ' Each row for the product is one used slot. For example, with Postos 2 and
                ' PostosEmp 1, two rows allow a new login and three rows block it. If no table
                ' comes back, the login is blocked.
                If DsPostos.Tables(0).Rows.Count < Postos + PostosEmp Then
                    PostoExistente = True
                End If
            End If
            DsPostos.Clear()
        End Using
        ' The new row records the user code, time, machine name, product and Windows user, taking
        ' one slot.
        If PostoExistente Then
            'CodFunCnr
            Param(0).Campo = "CodFunCnr"
            Param(0).Tipo = DbType.String
            Param(0).Valor = Utilizador.Text.Trim
            'LogData__
            Param(1).Campo = "LogData__"
            Param(1).Tipo = DbType.DateTime
            Param(1).Valor = Now
            'LogPcName
            Param(2).Campo = "LogPcName"
            Param(2).Tipo = DbType.String
            Param(2).Valor = My.Computer.Name
            'PrdIDName
            Param(3).Campo = "PrdIDName"
            Param(3).Tipo = DbType.String
            Param(3).Valor = Produto
            'LogURName
            Param(4).Campo = "LogURName"
            Param(4).Tipo = DbType.String
            Param(4).Valor = My.User.Name
            '
            If Funcoes.BDInserir("LogPostos", Param) Then
                VerificarPostos = True
            Else
                VerificarPostos = False
            End If
        Else
            ' When every slot is used, the LogPostos window is shown modally and the login fails.
            FrmLogPostos = New LogPostos()
            FrmLogPostos.Produto = Produto
            FrmLogPostos.Funcionario = Funcionario.CodFuncionario
            FrmLogPostos.ShowDialog()
            VerificarPostos = False
        End If
    End Function
    ''' <summary>
    ''' Checks run in this order: user exists, not disabled, password matches, then slot available.
    ''' Only the last step writes to the database.
    ''' </summary>
    Public Function VerificarUtilizador() As Boolean
        'P/Password
        Dim Param(0) As Functions.Param
        'P/Query
        Dim PalavraPasseOK As Boolean
        'Var
        Dim Palavra As String = String.Empty
        Dim NaoExiste, Desactivado As Boolean
        NaoExiste = False
        Desactivado = False
        '
        Using DsFuncionario As DataSet = Funcoes.BDSelect("SELECT SnhUser__, Op4SnhUsr FROM Funcionario WHERE CodFunCnr = '" & Funcoes.FixString(Utilizador.Text) & "'")
            If DsFuncionario.Tables.Count <> 0 Then
                If DsFuncionario.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' A null password becomes "" and a null flag becomes False. A conversion
                        ' error leaves PalavraPasseOK False, so the user is treated as not found.
                        Palavra = If(DsFuncionario.Tables(0).Rows(0).IsNull("SnhUser__"), "", DsFuncionario.Tables(0).Rows(0).Item("SnhUser__"))
                        Desactivado = If(DsFuncionario.Tables(0).Rows(0).IsNull("Op4SnhUsr"), False, DsFuncionario.Tables(0).Rows(0).Item("Op4SnhUsr"))
                        PalavraPasseOK = True
                    Catch ex As Exception
                    End Try
                End If
            End If
            DsFuncionario.Clear()
        End Using
        '
        If Not PalavraPasseOK Then 'Não Existe
            ' An unknown user and a wrong password show the same message key.
            MsgBox(Funcoes.LoadString("F1068"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            PalavraPasse.Focus()
            VerificarUtilizador = False
        ElseIf Desactivado Then 'O Utilizador está Desactivado
            MsgBox(Funcoes.LoadString("F1069"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            PalavraPasse.Focus()
            VerificarUtilizador = False
        ElseIf Funcoes.Encriptar(PalavraPasse.Text.Trim) <> Palavra Then 'Está Mal a Password
            MsgBox(Funcoes.LoadString("F1068"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            PalavraPasse.Focus()
            VerificarUtilizador = False
        ElseIf Not VerificarPostos() Then
            VerificarUtilizador = False
        Else
            VerificarUtilizador = True
        End If
    End Function
End Class
