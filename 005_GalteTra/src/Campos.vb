''' <summary>
''' One column of a table as VerificarTabela expects it: name, type ("nvarchar", "int", "smallint",
''' "float", "bit", "datetime", "varbinary"), length for nvarchar (-1 for unlimited), nullability,
''' membership of the primary key, identity and a UNIQUE constraint.
''' </summary>
Friend Class Campos
    Public Property NomeCampo As String
    Public Property TipoCampo As String
    Public Property Tamanho As Integer
    Public Property IsNull As Boolean
    Public Property ChavePrimaria As Boolean
    Public Property AutoIncrement As Boolean
    Public Property Unico As Boolean
End Class
