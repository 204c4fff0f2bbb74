' Declares the TempoFunc layout and returns VerificarTabela's Resultado unchanged. It is keyed by
' the non-nullable int UltAptTmp and has nullable code fields, an int UltPaiTmp, a datetime, an
' int option field and a float.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class DB

#Region "Verificar tabela"
    Private Function VerificarTabelaTempoFunc(ByVal TipoBD As String) As Resultado
        ' Estrutura da tabela
        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "UltAptTmp", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' UltPaiTmp has the same int type as the key UltAptTmp but is nullable, so a row may leave
        ' it empty.
        Campos.Add(New Campos With {.NomeCampo = "UltPaiTmp", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' CodSistem keeps the 50-character size used for the Sistemas key.
        Campos.Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatAptTmp", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "OptAptTmp", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodObjRef", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FctAptTmp", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "TempoFunc", Campos)
    End Function
#End Region

End Class
