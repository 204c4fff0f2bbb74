Imports Microsoft.Win32

' The forms are driven from one thread at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program as its start leaves it, on a database of its own on the SQL Server stand-in
''' (stubs/SqlServer, started by .ci/run): the product key's registry values, the structure built by
''' GalteTra, the Options row, the users ADMIN (palavra-passe "admin", with its workstation and the
''' rights the tested jobs check) and INACTIVO (disabled).
''' The values the key held before are put back at the end.
''' </summary>
Public Class BaseDados
    Implements IDisposable

    Public Const Produto As String = "MWW"
    Private ReadOnly Chave As String = New ObsaRen.Properties With {.Produto = Produto}.RegKeyPrincipal
    Private ReadOnly Anteriores As New Dictionary(Of String, Object)
    Public ReadOnly F As New ObsaRen.Functions With {.Produto = Produto}

    Public Sub New()
        Dim Porta As String = Environment.GetEnvironmentVariable("SQLSTANDIN_PORT")
        If String.IsNullOrEmpty(Porta) Then Porta = "14330"
        Using Reg As RegistryKey = Registry.CurrentUser.CreateSubKey(Chave)
            For Each Valor In New Dictionary(Of String, Object) From {
                    {"ini_MotorBD", "SQL"},
                    {"ini_Servidor", "127.0.0.1," & Porta},
                    {"ini_SqlBasedados", "Mww5G" & Guid.NewGuid().ToString("N").Substring(0, 8)},
                    {"ini_SqlSecurity", 1},
                    {"ini_SqlUser", F.Encriptar("sa")},
                    {"ini_SqlPassword", F.Encriptar("sa")}}
                Anteriores(Valor.Key) = Reg.GetValue(Valor.Key)
                Reg.SetValue(Valor.Key, Valor.Value)
            Next
        End Using
        Try
            Dim R = New GalteTra.DB With {.Produto = Produto}.ActualizarEstruturaBD("SQL", New ObsaRen.Properties With {.Produto = Produto}.Conexão)
            If Not R.OK Then Throw New InvalidOperationException(R.Erro)
            F.BDActualizar("INSERT INTO Options (CodUsr01_) VALUES (NULL)")
            For Each U In {("ADMIN", False), ("INACTIVO", True)}
                Inserir("Funcionario", ("CodFunCnr", DbType.String, U.Item1), ("SnhUser__", DbType.String, F.Encriptar("admin")), ("Op4SnhUsr", DbType.Boolean, U.Item2))
            Next
            Inserir("LogPostos", ("CodFunCnr", DbType.String, "ADMIN"), ("LogPCName", DbType.String, My.Computer.Name),
                    ("LogURName", DbType.String, New ApplicationServices.User().Name), ("PrdIDName", DbType.String, Produto))
            For Each Rotina In {"MAN001", "MAN015", "PAR003", "PAR017", "MAT005"}
                Inserir("Acessos", ("CodUser__", DbType.String, "ADMIN"), ("CodRotAcs", DbType.String, Rotina))
            Next
            ' OT lists only orders of the work types of the table.
            Inserir("TipTrabalho", ("CodTipTrb", DbType.String, "REV"), ("DscTipTrb", DbType.String, "Revisão"))
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    ''' <summary>Principal's shared state after ADMIN's sign-in (a form built elsewhere may have changed it).</summary>
    Public Sub Entrar()
        Principal.Produto = Produto
        Principal.Utilizador.CodFuncionario = "ADMIN"
        Principal.ModoVisualizacao = "Parque"
        Principal.ModoVisualizacaoObjectos = "Lista"
        Principal.Modulo = "Parque"
        Principal.FAguardarIndicadores.Produto = Produto
    End Sub

    Public Sub Inserir(Tabela As String, ParamArray Campos() As (Campo As String, Tipo As DbType, Valor As Object))
        If Not F.BDInserir(Tabela, Campos.Select(Function(C) New ObsaRen.Functions.Param With {.Campo = C.Campo, .Tipo = C.Tipo, .Valor = C.Valor}).ToArray()) Then
            Throw New InvalidOperationException("BDInserir " & Tabela)
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Using Reg As RegistryKey = Registry.CurrentUser.CreateSubKey(Chave)
            For Each Valor In Anteriores
                If Valor.Value Is Nothing Then Reg.DeleteValue(Valor.Key, False) Else Reg.SetValue(Valor.Key, Valor.Value)
            Next
        End Using
    End Sub
End Class

<CollectionDefinition("BaseDados")>
Public Class BaseDadosColeccao
    Implements ICollectionFixture(Of BaseDados)
End Class

''' <summary>
''' Answers the dialogs a job opens, as a user would; created on the test's thread before the job runs.
''' The program's error dialog (Erro) is closed and its message kept (the test fails at Dispose unless
''' it expects errors); a message box is answered Yes and its text kept; any other modal dialog is kept
''' by type name (and Tag) and handed to its entry in Responder, or cancelled.
''' </summary>
Public Class Respostas
    Implements IDisposable

    Public ReadOnly Erros As New List(Of String)
    Public ReadOnly Mensagens As New List(Of String)
    Public ReadOnly Abertas As New List(Of String)
    Public ReadOnly Responder As New Dictionary(Of String, Action(Of Form))
    Public EsperaErros As Boolean = False
    Private ReadOnly Vistas As New HashSet(Of Form)
    Private WithEvents Relogio As New Timer With {.Interval = 100, .Enabled = True}

    Private Sub Relogio_Tick(sender As Object, e As EventArgs) Handles Relogio.Tick
        For Each Janela As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf Janela Is ObsaRen.Erro Then
                Erros.Add(DirectCast(Janela, ObsaRen.Erro).CodErro.Text)
                Janela.Close()
            ElseIf Janela.Visible AndAlso Janela.Modal AndAlso Vistas.Add(Janela) Then
                Dim Nome As String = Janela.GetType().Name
                Dim Resposta As Action(Of Form) = Nothing
                If Nome = "MessageBoxForm" Then
                    Mensagens.Add(CStr(Janela.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Janela)))
                    Janela.DialogResult = Windows.Forms.DialogResult.Yes
                Else
                    Abertas.Add(Nome & If(Janela.Tag Is Nothing, "", ":" & CStr(Janela.Tag)))
                    If Responder.TryGetValue(Nome, Resposta) Then
                        Janela.BeginInvoke(Sub() Resposta(Janela))
                    Else
                        Janela.DialogResult = Windows.Forms.DialogResult.Cancel
                    End If
                End If
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Relogio.Dispose()
        If Not EsperaErros AndAlso Erros.Count <> 0 Then Throw New InvalidOperationException("Erro: " & String.Join(" | ", Erros))
    End Sub
End Class
