' Lets the user choose a database connection and saves it in the current user's registry, either
' as a Microsoft Access file or as a SQL Server database. On load, the form fills its labels with
' localized strings and reads the saved settings back from under Propriedades.RegKeyPrincipal.
' Changing the engine combo shows only that engine's controls and clears them. Abrir and
' TestarLigação both validate the fields and call TestarBD, which builds a connection string and
' passes it to a DB object. Abrir writes to the registry only when a value differs, then closes
' with OK; the server and database combos are filled on demand.
Imports Microsoft.Win32
Imports System.Threading
Imports System.Globalization
Imports System.Data.Sql
Imports System.Data.SqlClient
Public Class BD
    ''' <summary>
    ''' Helper that supplies localized strings, encrypts and decrypts the SQL credentials, and
    ''' removes the station login.
    ''' </summary>
    Private Funções As New Functions
    Private Propriedades As New Properties
    ''' <summary>
    ''' Provider index read at load time; Abrir compares it with the stored ini_ProvedorSql to
    ''' decide whether the settings changed.
    ''' </summary>
    Private Provedor As Integer = 0

    ''' <summary>
    ''' Must be set by the caller before the form loads, because load copies it into both helpers
    ''' and picks the title from it; any value other than AWW, IWW or MWW leaves LBTitulo unchanged.
    ''' </summary>
    Public Produto As String
    ''' <summary>
    ''' True only after Abrir has written new values; closing with OK when nothing changed leaves it
    ''' False, so the caller can tell a real change from a plain confirmation.
    ''' </summary>
    Public RegAlterado As Boolean = False
    ''' <summary>
    ''' When not Nothing, its station login is removed through ApagarLoginPosto before new
    ''' connection settings are saved.
    ''' </summary>
    Public UtilizadorLogin As Parametros.Funcionario

#Region "Leitura das Configurações no Windows Registry"

    Private Sub BaseDados_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim key As RegistryKey = Nothing

        'Carregar os parametros iniciais
        Funções.Produto = Produto 'Guarda a informaçãoo para funcionar com o MWW
        ' Both helpers receive Produto before any LoadString call below, so they already hold it
        ' when the strings are loaded.
        Propriedades.Produto = Produto 'Carrega e Guarda a informação de Properties para funcionar com o MWW
        With Funções
            'Texto do Formulario
            Me.Text = .LoadString("F1044")

            'Titulo do Formulario
            Select Case Produto
                Case "AWW"
                    LBTitulo.Text = .LoadString("F1512")
                Case "IWW"
                    LBTitulo.Text = .LoadString("F1046")
                Case "MWW"
                    LBTitulo.Text = .LoadString("F1747")
            End Select

            'Tipo de Base Dados
            LBTipoBD.Text = .LoadString("F1045") & ":"

            'Nome Provedor SQL
            LBProvedorSQL.Text = .LoadString("F2393") & ":"
            'Nome Servidor SQL
            LBSQLServer.Text = .LoadString("F1048") & ":"
            'Autenticação SQL Server
            CBSQLAuthentication.Text = .LoadString("F1248")
            'Utilizador
            LBUtilizador.Text = .LoadString("F0579") & ":"
            'Palavra-Passe
            LBPalavraPasse.Text = .LoadString("F0561") & ":"
            'Nome Base Dados SQL
            LBSQLDatabase.Text = .LoadString("F1049") & ":"
            'Tesatar Ligação
            TestarLigação.Text = .LoadString("F1047")
            'Botão ABRIR
            Abrir.Text = .LoadString("F0086")
            'Botão FECHAR
            Fechar.Text = .LoadString("F0004")
        End With

        'Inicicalizações
        ToolTip.SetToolTip(SeleccionarBD, Funções.LoadString("F1054"))
        Funções.VerificarRegistos()

        'Inicialização da combo do tipo de Ficheiro
        With CBTipoBD
            .Items.Clear()
            .Items.Add("Microsoft Access")
            .Items.Add("SQL Server")
        End With

        'Inicialização da combo do Provedor SQL
        With CBProvedorSQL
            .Items.Clear()
            .Items.Add("Microsoft OLE DB Provider for SQL Server")
            .Items.Add("SQL Server 2008 Native Client 10.0")
            ' Index 0 is the default provider; a saved SQL configuration overrides it further
            ' down.
            .SelectedIndex = 0
        End With

        'Abertura da chave no registo inicial para carregar os itens
        key = Registry.CurrentUser.OpenSubKey(Propriedades.RegKeyPrincipal, False)
        With key
            ' Setting CBTipoBD.SelectedIndex raises SelectedIndexChanged, which empties the path,
            ' server, user and password fields, so each branch assigns the saved values only after
            ' the index.
            If .GetValue("ini_MotorBD") = "JET" Then
                CBTipoBD.SelectedIndex = 0
                AccessDataBase.Text = CStr(.GetValue("ini_basedados"))
            ElseIf key.GetValue("ini_MotorBD") = "SQL" Then
                CBTipoBD.SelectedIndex = 1
                CBProvedorSQL.SelectedIndex = Propriedades.ProvedorSQL
                Provedor = Propriedades.ProvedorSQL
                SQLServer.Text = CStr(.GetValue("ini_Servidor"))
                Utilizador.Text = Funções.Desencriptar(.GetValue("ini_SqlUser"))
                PalavraPasse.Text = Funções.Desencriptar(.GetValue("ini_SqlPassword"))
                ' A stored ini_SqlSecurity of 1 checks the box; any other value leaves SQL
                ' authentication off. The explicit call below also runs when the box did not
                ' change, so an unchecked box clears the user and password just decrypted.
                CBSQLAuthentication.Checked = (.GetValue("ini_SqlSecurity") = 1)
                VerificarSQLAutenticação()
                SQLDatabase.Text = .GetValue("ini_SqlBasedados")
            Else
                CBTipoBD.SelectedIndex = 0
                AccessDataBase.Text = CStr(.GetValue("ini_basedados"))
            End If
        End With
        key.Close()
    End Sub

    Private Sub BD_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Raises and focuses the dialog once it is visible.
        Me.BringToFront()
        Me.Activate()
    End Sub
#End Region

#Region "Botões Abrir, Fechar e Seleccionar Acess Data Base"

    Private Sub Abrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abrir.Click
        ' Opened writable because new settings may be saved below.
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(Propriedades.RegKeyPrincipal, True)

        ' The button is disabled and the wait cursor shown while TestarBD runs; both are restored
        ' at the end on every path.
        Abrir.Enabled = False
        Cursor = Cursors.WaitCursor

        If CBTipoBD.SelectedIndex = 0 Then 'Access
            If AccessDataBase.Text <> "" Then
                If TestarBD() Then
                    With key
                        ' Or evaluates both sides; the settings count as changed if the engine was
                        ' not JET or the path differs, and only then is anything written.
                        If .GetValue("ini_MotorBD") <> "JET" Or
                           .GetValue("ini_basedados") <> AccessDataBase.Text Then
                            If UtilizadorLogin IsNot Nothing Then Funções.ApagarLoginPosto(UtilizadorLogin)
                            .SetValue("ini_MotorBD", "JET")
                            .SetValue("ini_basedados", AccessDataBase.Text)
                            ' GUIDRegisto is cleared only when the connection actually changes; an
                            ' unchanged configuration keeps it.
                            Propriedades.GUIDRegisto = ""
                            RegAlterado = True
                            ' Assigning DialogResult closes the modal form; both branches return
                            ' OK and differ only in RegAlterado.
                            DialogResult = Windows.Forms.DialogResult.OK
                        Else
                            DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    End With
                Else
                    ' A failed test keeps the form open and writes nothing.
                    MsgBox(Funções.LoadString("F1278"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F1051"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                AccessDataBase.Focus()
            End If
        ElseIf CBTipoBD.SelectedIndex = 1 Then 'SQL
            If SQLServer.Text <> "" Then
                If SQLDatabase.Text <> "" Then
                    If TestarBD() Then
                        With key
                            ' Any single field that differs triggers a full rewrite; user and
                            ' password are compared in encrypted form because that is how they are
                            ' stored.
                            If .GetValue("ini_MotorBD") <> "SQL" Or
                               .GetValue("ini_ProvedorSql") <> Provedor Or
                               .GetValue("ini_Servidor") <> SQLServer.Text Or
                               .GetValue("ini_SqlBasedados") <> SQLDatabase.Text Or
                               CBool(.GetValue("ini_SqlSecurity")) <> CBSQLAuthentication.Checked Or
                               .GetValue("ini_SqlUser") <> Funções.Encriptar(Utilizador.Text) Or
                               .GetValue("ini_SqlPassword") <> Funções.Encriptar(PalavraPasse.Text) Then
                                If UtilizadorLogin IsNot Nothing Then Funções.ApagarLoginPosto(UtilizadorLogin)
                                .SetValue("ini_MotorBD", "SQL")
                                ' The provider is saved from the combo's current index, while the
                                ' comparison above used Provedor from load time.
                                .SetValue("ini_ProvedorSql", CBProvedorSQL.SelectedIndex)
                                .SetValue("ini_Servidor", SQLServer.Text)
                                ' Stored as 1 or 0, matching the = 1 test on load.
                                .SetValue("ini_SqlSecurity", If(CBSQLAuthentication.Checked, 1, 0))
                                .SetValue("ini_SqlUser", Funções.Encriptar(Utilizador.Text))
                                .SetValue("ini_SqlPassword", Funções.Encriptar(PalavraPasse.Text))
                                .SetValue("ini_SqlBasedados", SQLDatabase.Text)
                                Propriedades.GUIDRegisto = ""
                                RegAlterado = True
                                DialogResult = Windows.Forms.DialogResult.OK
                            Else
                                DialogResult = Windows.Forms.DialogResult.OK
                            End If
                        End With
                    Else
                        MsgBox(Funções.LoadString("F1278"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                    End If
                Else
                    MsgBox(Funções.LoadString("F1052"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                    SQLDatabase.Focus()
                End If
            Else
                MsgBox(Funções.LoadString("F1053"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                SQLServer.Focus()
            End If
        End If

        Cursor = Cursors.Default
        Abrir.Enabled = True
        key.Close()
    End Sub

    ''' <summary>
    ''' Shared by three text boxes: selecting all the text on focus lets typing replace the whole
    ''' value.
    ''' </summary>
    Private Sub AccessDataBase_GotFocus(sender As Object, e As EventArgs) Handles AccessDataBase.GotFocus,
                                                                                  Utilizador.GotFocus,
                                                                                  PalavraPasse.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CBSQLAuthentication_CheckedChanged(sender As Object, e As EventArgs) Handles CBSQLAuthentication.CheckedChanged
        VerificarSQLAutenticação()
    End Sub

    ''' <summary>
    ''' Switching engine shows only that engine's controls and empties their fields, so values never
    ''' carry over from the other engine; this also runs during load, before the saved values are
    ''' filled in.
    ''' </summary>
    Private Sub CBTipoBD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBTipoBD.SelectedIndexChanged
        If CBTipoBD.SelectedIndex = 0 Then 'Access
            ' In Access mode the server label takes the F1049 text, and AccessDataBase is moved to
            ' a fixed position and size.
            LBSQLServer.Text = Funções.LoadString("F1049") & ":"
            LBProvedorSQL.Visible = False
            CBProvedorSQL.Visible = False
            SQLServer.Visible = False
            AccessDataBase.Location = New Point(18, 112)
            AccessDataBase.Size = New Size(340, 20)
            AccessDataBase.Text = ""
            AccessDataBase.Visible = True
            SeleccionarBD.Visible = True
            CBSQLAuthentication.Visible = False
            LBUtilizador.Visible = False
            Utilizador.Visible = False
            LBPalavraPasse.Visible = False
            PalavraPasse.Visible = False
            LBSQLDatabase.Visible = False
            SQLDatabase.Visible = False
        ElseIf CBTipoBD.SelectedIndex = 1 Then 'SQL
            LBSQLServer.Text = Funções.LoadString("F1048") & ":"
            LBProvedorSQL.Visible = True
            CBProvedorSQL.Visible = True
            AccessDataBase.Visible = False
            SeleccionarBD.Visible = False
            ' Emptying the server list makes the next drop-down enumerate servers again.
            SQLServer.Items.Clear()
            SQLServer.Size = New Size(376, 20)
            SQLServer.Text = ""
            SQLServer.Visible = True
            CBSQLAuthentication.Visible = True
            LBUtilizador.Visible = True
            Utilizador.Text = ""
            Utilizador.Visible = True
            LBPalavraPasse.Visible = True
            PalavraPasse.Text = ""
            PalavraPasse.Visible = True
            LBSQLDatabase.Visible = True
            SQLDatabase.Items.Clear()
            SQLDatabase.Text = ""
            SQLDatabase.Visible = True
            ' Keeps user and password disabled until SQL authentication is checked.
            VerificarSQLAutenticação()
        End If
    End Sub

    Private Sub Fechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fechar.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub SeleccionarBD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeleccionarBD.Click
        Dim dialogo As New OpenFileDialog

        With dialogo
            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = True
            ' Restricted to existing .mdb files; a cancelled dialog leaves the current path
            ' untouched.
            .DefaultExt = ".mdb"
            .Filter = "Microsoft Access (*.mdb)|*.mdb"
            .Multiselect = False
            .Title = Funções.LoadString("F1054")

            If .ShowDialog = DialogResult.OK Then
                AccessDataBase.Text = .FileName
            End If
        End With
    End Sub
#End Region

#Region "SQL"
    ''' <summary>
    ''' The database list is rebuilt on every drop-down, so it follows the server and credentials
    ''' currently typed.
    ''' </summary>
    Private Sub SQLDatabase_DropDown(sender As Object, e As EventArgs) Handles SQLDatabase.DropDown
        Cursor = Cursors.WaitCursor
        CarregarSQLDatabases()
        Cursor = Cursors.Default
        Application.DoEvents()
    End Sub

    Private Sub SQLDatabase_GotFocus(sender As Object, e As EventArgs) Handles SQLDatabase.GotFocus,
                                                                               SQLServer.GotFocus
        CType(sender, ComboBox).SelectAll()
    End Sub

    Private Sub SQLServer_DropDown(sender As Object, e As EventArgs) Handles SQLServer.DropDown
        ' Server enumeration runs only while the list is empty; switching to SQL mode empties it
        ' again.
        If SQLServer.Items.Count = 0 Then
            Cursor = Cursors.WaitCursor
            CarregarSQLServerName()
            Cursor = Cursors.Default
            Application.DoEvents()
        End If
    End Sub

    Private Sub SQLServer_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SQLServer.KeyPress
        ' Each typed character is upper-cased, e.g. 'a' becomes 'A', and the string is converted
        ' back to a Char.
        e.KeyChar = e.KeyChar.ToString.ToUpper
    End Sub

    ''' <summary>
    ''' Uses the same validation order as Abrir (server, then database, then TestarBD) but only
    ''' reports the result and writes nothing.
    ''' </summary>
    Private Sub TestarLigação_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestarLigação.Click
        TestarLigação.Enabled = False
        Cursor = Cursors.WaitCursor
        If CBTipoBD.SelectedIndex = 0 Then 'Access
            If AccessDataBase.Text <> "" Then
                If TestarBD() Then
                    MsgBox(Funções.LoadString("F1055"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                Else
                    MsgBox(Funções.LoadString("F1278"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F1051"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
            End If
        ElseIf CBTipoBD.SelectedIndex = 1 Then 'SQL
            If SQLServer.Text <> "" Then
                If SQLDatabase.Text <> "" Then
                    If TestarBD() Then
                        MsgBox(Funções.LoadString("F1055"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                    Else
                        MsgBox(Funções.LoadString("F1278"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                    End If
                Else
                    MsgBox(Funções.LoadString("F1052"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F1053"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
            End If
        End If

        Cursor = Cursors.Default
        TestarLigação.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills SQLDatabase from the server named in SQLServer using the credentials on the form; any
    ''' failure leaves the list and the text empty.
    ''' </summary>
    Public Sub CarregarSQLDatabases()
        Dim conexao_local As New SqlConnection
        Dim cmd As SqlCommand

        With conexao_local
            ' No database is named, since only the list returned by sp_Databases is wanted; an
            ' unchecked box uses Windows authentication through SSPI.
            .ConnectionString = "Server =" & SQLServer.Text.Trim
            If CBSQLAuthentication.Checked Then
                .ConnectionString &= ";Integrated Security=false;User ID=" & Utilizador.Text.Trim & ";Password=" & PalavraPasse.Text.Trim & ";Database="
            Else
                .ConnectionString &= ";Integrated Security=SSPI;Database="
            End If
        End With

        cmd = New SqlCommand("sp_Databases", conexao_local)
        cmd.CommandType = CommandType.StoredProcedure

        ' Cleared before connecting, so a failed attempt never leaves a stale list.
        SQLDatabase.Items.Clear()
        SQLDatabase.Text = ""

        Try
            conexao_local.Open()
            Using reader As SqlDataReader = cmd.ExecuteReader
                While reader.Read
                    ' Skips the system databases master, model, msdb and tempdb; And evaluates all
                    ' four comparisons.
                    If reader("Database_Name").ToString <> "master" And
                       reader("Database_Name").ToString <> "model" And
                       reader("Database_Name").ToString <> "msdb" And
                       reader("Database_Name").ToString <> "tempdb" Then
                        SQLDatabase.Items.Add(reader("Database_Name"))
                    End If
                End While
            End Using
            conexao_local.Close()
        Catch ex As Exception
            ' Errors are swallowed; the empty combo is the only sign of failure.
            SQLDatabase.Items.Clear()
            SQLDatabase.Text = ""
        Finally
            ' Finally disposes the command and the connection on both success and failure.
            cmd.Dispose()
            conexao_local.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Builds SQLServer's list from SqlDataSourceEnumerator. Rows with a null or empty ServerName
    ''' are skipped, and a named instance is appended, e.g. ServerName SRV with InstanceName
    ''' SQLEXPRESS gives SRV\SQLEXPRESS.
    ''' </summary>
    Public Sub CarregarSQLServerName()
        Dim instance As SqlDataSourceEnumerator = SqlDataSourceEnumerator.Instance
        SQLServer.Items.Clear()
        SQLServer.Text = ""
        Try
            Using table As DataTable = instance.GetDataSources
                For Each row As DataRow In table.Rows
                    If row.IsNull("ServerName") = False Then
                        If row("ServerName") <> "" Then
                            If row.IsNull("InstanceName") = False AndAlso row("InstanceName") <> "" Then
                                SQLServer.Items.Add(row("ServerName") & "\" & row("InstanceName"))
                            Else
                                SQLServer.Items.Add(row("ServerName"))
                            End If
                        End If
                    End If
                Next
            End Using
        Catch ex As Exception
            SQLServer.Items.Clear()
            SQLServer.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Returns the DB object's TestarEstruturaBD verdict for a connection built from the form; an
    ''' engine index other than 0 or 1 builds nothing and returns True. The thread culture is
    ''' switched to en-US for the call and restored on each return path.
    ''' </summary>
    Public Function TestarBD() As Boolean
        Dim db As New DB
        Dim connetionString As String
        Dim internalCulture As CultureInfo

        internalCulture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        If CBTipoBD.SelectedIndex = 0 Then 'Access
            connetionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AccessDataBase.Text
            If Not db.TestarEstruturaBD("JET", connetionString) Then
                Thread.CurrentThread.CurrentCulture = internalCulture
                Return False
            End If
        ElseIf CBTipoBD.SelectedIndex = 1 Then 'SQL
            ' The chosen provider is stored in Propriedades before testing, so it stays set even
            ' if the test fails.
            Propriedades.ProvedorSQL = CBProvedorSQL.SelectedIndex
            ' Example: server SRV, database Dados and SQL login U with password P give Data
            ' Source=SRV;Initial Catalog=Dados;User ID=U;Password=P.
            connetionString = "Data Source=" & SQLServer.Text & ";Initial Catalog=" & SQLDatabase.Text
            If CBSQLAuthentication.Checked Then
                connetionString &= ";User ID=" & Utilizador.Text.Trim & ";Password=" & PalavraPasse.Text.Trim
            Else
                connetionString &= ";Trusted_Connection=Yes"
            End If
            If Not db.TestarEstruturaBD("SQL", connetionString) Then
                Thread.CurrentThread.CurrentCulture = internalCulture
                Return False
            End If
        End If

        Thread.CurrentThread.CurrentCulture = internalCulture
        Return True

    End Function

    ''' <summary>
    ''' Unchecking clears the user and password and disables them along with their labels; checking
    ''' only enables them and keeps any existing text.
    ''' </summary>
    Public Sub VerificarSQLAutenticação()
        If CBSQLAuthentication.Checked = False Then
            Utilizador.Text = ""
            PalavraPasse.Text = ""
        End If
        LBUtilizador.Enabled = CBSQLAuthentication.Checked
        Utilizador.Enabled = CBSQLAuthentication.Checked
        LBPalavraPasse.Enabled = CBSQLAuthentication.Checked
        PalavraPasse.Enabled = CBSQLAuthentication.Checked
    End Sub
#End Region

End Class
