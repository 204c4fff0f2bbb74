Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlTypes
Imports System.Windows.Forms


Imports System.Data.SqlClient
Imports System.Security.Cryptography



Imports System.DirectoryServices.AccountManagement
Imports System.Data.Entity
Imports System.Data.Entity.SqlServer

Partial Public Class DB


    Public Produto As String
    Dim Funções As New Functions
    Dim Propriedades As New Properties

    ''' <summary>
    ''' Reading SqlProviderServices.Instance makes this assembly reference
    ''' EntityFramework.SqlServer, so the build copies that provider beside the application; without
    ''' the reference, the load error quoted below appears at runtime.
    ''' </summary>
    Sub FixEfProviderServicesProblem()
        'The Entity Framework provider type 'System.Data.SqlClient.SqlProviderServices, EntityFramework.SqlServer' 
        'for the 'System.Data.SqlClient' ADO.NET provider could not be loaded. 
        'Make sure the provider assembly is available to the running application. 
        'See http://go.microsoft.com/fwlink/?LinkId=260882 for more information.
        Dim instance As SqlProviderServices = SqlProviderServices.Instance
    End Sub
End Class
