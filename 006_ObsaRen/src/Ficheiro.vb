''' <summary>
''' Holds two Boolean switches and two folder path strings; a new instance has both switches True
''' and both paths empty.
''' </summary>
Public Class Ficheiro
    Public Property CopiarDocumentos As Boolean
    Public Property CopiarImagens As Boolean
    Public Property PastaDocumentos As String
    Public Property PastaImagens As String

    Public Sub New()
        CopiarDocumentos = True
        CopiarImagens = True
        PastaDocumentos = ""
        PastaImagens = ""

    End Sub


End Class
