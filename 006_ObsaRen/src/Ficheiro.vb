''' <summary>
''' Holds flags and target folders for copying documents and images, and tests whether a path falls
''' under the documents folder.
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


    ''' <summary>True when the path lies inside PastaDocumentos or one of its subfolders.</summary>
    Public Function NaPastaDocumentos(ByVal Caminho As String) As Boolean
        ' Trimming then re-adding one separator stops a sibling like Docs2 matching Docs; the
        ' folder itself, lacking that separator, returns False.
        Return IO.Path.GetFullPath(Caminho).StartsWith(IO.Path.GetFullPath(PastaDocumentos).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase)
    End Function

End Class
