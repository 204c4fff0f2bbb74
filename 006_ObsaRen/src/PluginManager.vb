' Finds plugin assemblies listed under a registry key chosen by one of three product codes, loads
' and initializes every type implementing IPlugin, and then forwards option changes and disposal
' to them. Produto must be set before FindPlugins, which fills PluginsFiles; LoadPlugins then
' walks that list. Instances that also implement IPurchaseOrderValidator go into a second list,
' which AllowEmitirEncomenda consults before an order is issued.
Imports System.Collections.ObjectModel
Imports Microsoft.Win32

Public Class PluginManager
    Private PluginsFiles As New List(Of String)
    Private Plugins As New ObservableCollection(Of Plugins.IPlugin)
    Private PluginsEnc As New ObservableCollection(Of Plugins.IPlugin)
    Public Produto As String

    ''' <summary>
    ''' Disposes the IPlugin instances only; the list itself is not cleared afterwards.
    ''' </summary>
    Public Sub Dispose()
        For Each Plugin In Plugins
            Plugin.Dispose()
        Next Plugin
    End Sub

    ''' <summary>
    ''' Returns False as soon as one validator refuses the id; with no validators loaded it returns
    ''' True.
    ''' </summary>
    Public Function AllowEmitirEncomenda(ByVal id As Integer) As Boolean
        For Each Plugin In PluginsEnc
            Dim PurchaseOrderPlugin = CType(Plugin, Plugins.IPurchaseOrderValidator)
            If PurchaseOrderPlugin.CanIssue(id) = False Then Return False
        Next Plugin
        Return True
    End Function

    ''' <summary>
    ''' All three lists are cleared even when Produto matches no known code, which leaves nothing to
    ''' load.
    ''' </summary>
    Public Sub FindPlugins()
        Dim RegKey As RegistryKey = Nothing

        If Me.Produto = "AWW" Then
            RegKey = Registry.LocalMachine.OpenSubKey("Software\Cyberen\AutoWinWin\Plugins")
        ElseIf Me.Produto = "IWW" Then
            RegKey = Registry.LocalMachine.OpenSubKey("Software\Cyberen\InnWinWin\Plugins")
        ElseIf Me.Produto = "MWW" Then
            RegKey = Registry.LocalMachine.OpenSubKey("Software\Cyberen\TorneLin\Plugins")
        End If

        PluginsFiles.Clear()
        Plugins.Clear()
        PluginsEnc.Clear()

        ' Each value under the key is read as a file path, and paths that do not exist on disk are
        ' skipped; the value names themselves carry no meaning.
        If RegKey IsNot Nothing Then
            For Each ValueName In RegKey.GetValueNames()
                Dim Path As String = RegKey.GetValue(ValueName).ToString()
                If System.IO.File.Exists(Path) = True Then PluginsFiles.Add(Path)
            Next ValueName
            RegKey.Close()
        End If
    End Sub

    Public Sub LoadPlugin(ByVal FileName As String, ByVal Form As Form, ByVal Utilizador As String)
        Dim Idioma As New IdiomaApp
        Dim PluginType As Type = GetType(Plugins.IPlugin)
        Dim Cn As New Properties With {
            .Produto = Me.Produto
        }

        ' The thread's UI culture is set from the configured language before any plugin is
        ' created, so culture-dependent text they load follows it.
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(Idioma.CodIdiomas.Item(Cn.Idioma))

        For Each Tipo As Type In System.Reflection.Assembly.Load(System.Reflection.AssemblyName.GetAssemblyName(FileName)).GetTypes()
            ' A failure while constructing or initializing one type is swallowed by the empty
            ' Catch, and the loop moves on to the next type.
            If Tipo.GetInterface(PluginType.FullName) IsNot Nothing AndAlso PluginType.IsAssignableFrom(Tipo) Then
                Try
                    Dim Plugin As Plugins.IPlugin = TryCast(Activator.CreateInstance(Tipo), Plugins.IPlugin)
                    ' The product code selects the product type and version string passed to
                    ' Initialize; for an unknown code Initialize is skipped, but the instance is
                    ' still added.
                    If Me.Produto = "AWW" Then
                        Plugin.Initialize(Cn.Conexão, Form, Utilizador, Global.Plugins.ProductType.AutoWinWin, "2.5")
                    ElseIf Me.Produto = "IWW" Then
                        Plugin.Initialize(Cn.Conexão, Form, Utilizador, Global.Plugins.ProductType.InnWinWin, "1.5")
                    ElseIf Me.Produto = "MWW" Then
                        Plugin.Initialize(Cn.Conexão, Form, Utilizador, Global.Plugins.ProductType.TorneLin, "7.0")
                    End If
                    Plugins.Add(Plugin)

                    ' A second, separate instance of the type is created here, so the validator
                    ' consulted later is not the initialized object held in Plugins.
                    Dim IPOV As Plugins.IPurchaseOrderValidator = TryCast(Activator.CreateInstance(Tipo), Plugins.IPurchaseOrderValidator)
                    If IPOV IsNot Nothing Then PluginsEnc.Add(IPOV)
                Catch ex As Exception
                End Try
            End If
        Next Tipo
    End Sub

    ''' <summary>
    ''' Depends on FindPlugins having run first; otherwise PluginsFiles is empty and nothing loads.
    ''' </summary>
    Public Sub LoadPlugins(ByVal Form As Form, ByVal Utilizador As String)
        For Each FileName In PluginsFiles
            LoadPlugin(FileName, Form, Utilizador)
        Next FileName
    End Sub

    Public Sub OptionsChanged()
        For Each Plugin In Plugins
            Plugin.OptionsChanged()
        Next Plugin
    End Sub
End Class
