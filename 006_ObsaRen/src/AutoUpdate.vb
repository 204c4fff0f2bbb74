Imports Microsoft.Win32

''' <summary>
''' Client of the vendor's update service. Asked with a product code (AWW, IWW, MWW...), the service
''' answers in plain text the number of the latest version it offers. The service's address is the
''' registry value ini_SrvActualizacoes under the product's key (Properties.RegKeyPrincipal); without
''' it the address is ServidorPorOmissao, on this machine. stubs/AutoUpdateServer stands in for the
''' service here.
''' </summary>
Public Class AutoUpdate
    Public Const ServidorPorOmissao As String = "http://127.0.0.1:8765/"
    Public Produto As String

    ''' <summary>
    ''' Asks the service for the latest version and puts it in Versao. True when that version is
    ''' newer than the running program; False also when the service can't be reached or answers no
    ''' version (Versao then stays empty).
    ''' </summary>
    Public Function VerificarActualizacao(ByRef Versao As String) As Boolean
        Versao = String.Empty
        Try
            Using Cliente As New Net.WebClient
                Versao = Cliente.DownloadString(Servidor() & Uri.EscapeDataString(Produto)).Trim
            End Using
            Return New Version(Versao) > VersaoActual()
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The weekly check of the main window: True when a newer version than the running one is
    ''' offered; UltimaVersao gets its number.
    ''' </summary>
    Public Function AutoUpdate(ByRef UltimaVersao As String) As Boolean
        Return VerificarActualizacao(UltimaVersao)
    End Function

    Private Function Servidor() As String
        Dim Endereco As String = Nothing
        Dim RegKey As RegistryKey = Registry.CurrentUser.OpenSubKey(New Properties With {.Produto = Produto}.RegKeyPrincipal, False)
        If RegKey IsNot Nothing Then
            Endereco = TryCast(RegKey.GetValue("ini_SrvActualizacoes"), String)
            RegKey.Close()
        End If
        If String.IsNullOrEmpty(Endereco) Then Endereco = ServidorPorOmissao
        Return If(Endereco.EndsWith("/"), Endereco, Endereco & "/")
    End Function

    ''' <summary>
    ''' The version of the running program (the entry assembly), or of this library when there is none.
    ''' </summary>
    Private Function VersaoActual() As Version
        Dim Programa = If(Reflection.Assembly.GetEntryAssembly(), GetType(AutoUpdate).Assembly)
        Return Programa.GetName().Version
    End Function
End Class
