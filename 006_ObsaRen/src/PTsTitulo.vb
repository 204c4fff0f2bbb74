' TipoTexto picks between the Parametro and Texto strings; it defaults to Parametro, and both
' strings start empty.
Imports System.Data.SqlClient

Public Class PTsTitulo

#Region "  Properties  "
    Public Enum TipTexto
        Parametro
        Texto
    End Enum

    Public Property TipoTexto As TipTexto = TipTexto.Parametro
    Public Property Parametro As String = ""
    Public Property Texto As String = ""
#End Region

End Class
