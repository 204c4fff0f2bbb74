' Movement record whose CodIntMovimento starts at -1, not 0; the codes start empty and FlgLote
' False.
Option Explicit On
Imports System.Data.SqlClient

Public Class SaidasArmazem

#Region "Propriedades"

    Public Property CodIntMovimento As Integer = -1
    Public Property CodArmazem As String = ""
    Public Property CodArtigo As String = ""
    Public Property CodLote As String = ""
    Public Property FlgLote As Boolean = False

#End Region

End Class
