' Lets the user pick an Access .mdb file as the database, test it, and save its path under the
' current user's registry key. On load it fills the localized captions, calls VerificarRegistos,
' and shows the stored ini_basedados path. The Test and Open buttons run the same three checks in
' order: the path is filled, TestarLocBDExpress accepts it, and TestarBD finds a compatible
' structure. Open stores the JET engine and the path only when the path differs from the stored
' one, then closes with OK; otherwise it closes with Cancel. Produto must be set before the form
' loads.
Imports Microsoft.Win32

Public Class BDExpress

    Dim Funções As New Functions
    Dim Propriedades As New Properties

    Public Produto As String
    ''' <summary>
    ''' Set to True only when Open writes a new path, so the caller can tell after the dialog closes
    ''' whether the database changed.
    ''' </summary>
    Public RegAlterado As Boolean = False

    Private Sub BDExpress_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Dim RegKey As RegistryKey = Nothing

        ' Both helpers get Produto here, before any string, icon or registry key is read through
        ' them.
        Funções.Produto = Produto
        Propriedades.Produto = Produto

        With Funções

            Me.Icon = Funções.LerIcon()

            Me.Text = .LoadString("F1044")
            LBDatabase.Text = .LoadString("F1049") + ":"    'Localização base de dados
            TestarLigação.Text = .LoadString("F1047")
            Abrir.Text = .LoadString("F0086")
            Fechar.Text = .LoadString("F0004")

        End With

        'Toltips
        ToolTip.SetToolTip(SeleccionarBD, Funções.LoadString("F1054"))

        Funções.VerificarRegistos()

        ' Opened read-only; if the key is missing, the text box keeps its design-time text.
        RegKey = Registry.CurrentUser.OpenSubKey(Propriedades.RegKeyPrincipal, False)

        If Not RegKey Is Nothing Then
            ' A missing value gives Nothing, which leaves the text box empty.
            DataBase.Text = CType(RegKey.GetValue("ini_basedados"), String)
            RegKey.Close()
        End If

    End Sub
    Private Sub BDExpress_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Me.BringToFront()
        Me.Activate()

    End Sub
    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abrir.Click

        ' Opened writable because a successful Open writes ini_MotorBD and ini_basedados.
        Dim RegKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Propriedades.RegKeyPrincipal, True)

        ' The button stays disabled with a wait cursor until the checks finish, and both are
        ' restored on every path below.
        Abrir.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        'Verifica se o nome da BD está preenchido
        If DataBase.Text <> "" Then

            If Funções.TestarLocBDExpress(DataBase.Text) Then

                If Me.TestarBD() = True Then

                    With RegKey
                        ' With "C:\a.mdb" stored and "C:\b.mdb" typed, the new values are written
                        ' and the dialog returns OK. When the same path is typed again, nothing is
                        ' written and it returns Cancel.
                        If .GetValue("ini_basedados") <> DataBase.Text Then
                            .SetValue("ini_MotorBD", "JET")
                            .SetValue("ini_basedados", DataBase.Text)
                            Propriedades.GUIDRegisto = ""
                            RegAlterado = True
                            ' Setting DialogResult on a modal form closes it.
                            Me.DialogResult = DialogResult.OK
                        Else
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        End If
                    End With

                Else
                    'A estrutura da Base de dados não é compatível
                    MsgBox(Funções.LoadString("F1278"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If

            Else
                'O ficheiro não foi encontrado
                MsgBox(Funções.LoadString("F1754"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
            End If

        Else
            'Por favor indique o nome da Base de Dados.
            MsgBox(Funções.LoadString("F1051"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
        End If

        DataBase.Focus()
        Me.Cursor = Cursors.Default
        Abrir.Enabled = True

        ' The key is closed on every branch, whether or not anything was written.
        If Not RegKey Is Nothing Then
            RegKey.Close()
        End If

    End Sub
    Private Sub DataBase_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataBase.GotFocus

        'Selecciona todo o texto existente
        DataBase.SelectAll()

    End Sub
    Private Sub Fechar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fechar.Click

        ' Closes the dialog without touching the registry.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub
    Private Sub SeleccionarBD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SeleccionarBD.Click

        Dim OpenFileDialog As New OpenFileDialog

        'Selecao do ficheiro de BD
        With OpenFileDialog
            ' Only an existing .mdb file can be chosen; cancelling the dialog leaves the current
            ' path unchanged.
            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = True
            .DefaultExt = ".mdb"
            .Filter = "Microsoft Access (*.mdb)|*.mdb"
            .Multiselect = False
            .Title = Funções.LoadString("F1054")
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                DataBase.Text = .FileName
            End If
        End With

        Abrir.Focus()

    End Sub
    Private Sub TestarLigação_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TestarLigação.Click

        TestarLigação.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        'Verifica se o nome da BD está preenchido
        If DataBase.Text <> "" Then

            If Funções.TestarLocBDExpress(DataBase.Text) Then

                If Me.TestarBD() = True Then
                    'Teste válido
                    MsgBox(Funções.LoadString("F1055"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                Else
                    'Base Dados Incompatível.
                    MsgBox(Funções.LoadString("F1278"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If

            Else
                'O ficheiro não foi encontrado
                MsgBox(Funções.LoadString("F1754"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
            End If

        Else
            'Por favor indique o nome da Base de Dados.
            MsgBox(Funções.LoadString("F1052"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
        End If

        Me.Cursor = Cursors.Default
        TestarLigação.Enabled = True

    End Sub
    ''' <summary>
    ''' Builds a Jet 4.0 OLE DB connection string from the typed path. For "C:\dados\x.mdb" it
    ''' passes "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\dados\x.mdb" and returns
    ''' TestarEstruturaBD's answer unchanged.
    ''' </summary>
    Function TestarBD() As Boolean

        Dim Db As New DB

        If Not Db.TestarEstruturaBD("JET", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataBase.Text) Then
            Return (False)
        Else
            Return (True)
        End If

    End Function


End Class
