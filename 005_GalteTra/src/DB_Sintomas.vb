' Declares, in the DB partial class, the expected column layout of three tables and hands each
' layout to VerificarTabela together with the database kind passed in as TipoBD. Every method
' builds a fresh List(Of Campos) with one entry per column, giving its name, nullability, type
' name, size and primary-key flag, and then returns the Resultado that VerificarTabela produces.
' Only the Sistemas check does more: when verification reports OK, it runs an UPDATE through the
' class member Command, choosing the boolean literal by whether TipoBD is "JET" or "SQL". Every
' field flagged as primary key in these layouts is also declared not nullable.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class DB

#Region "Verificar tabela"
    ''' <summary>
    ''' Builds the Sintomas layout and returns VerificarTabela's result unchanged. The layout is a
    ''' five-character key code, a base description and twenty suffixed copies of that description,
    ''' all nullable nvarchar of size 30. TipoBD is passed through without being checked here.
    ''' </summary>
    Private Function VerificarTabelaSintomas(ByVal TipoBD As String) As Resultado
        ' Estrutura da tabela
        Dim Campos As New List(Of Campos)
        ' CodSintom is the only key field, so each code must be unique on its own, and at most
        ' five characters fit the declared size.
        Campos.Add(New Campos With {.NomeCampo = "CodSintom", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        ' The base description and each suffixed variant below all use size 30. Nothing ties them
        ' together, so widening them means editing each line separately.
        Campos.Add(New Campos With {.NomeCampo = "DscSintom", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSintomVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})

        ' The Resultado from VerificarTabela is returned as is; no follow-up statement runs for
        ' this table.
        Return VerificarTabela(TipoBD, "Sintomas", Campos)
    End Function

    ''' <summary>
    ''' Builds the Sistemas layout. Only if verification succeeds, it then sets every null FlgActivo
    ''' to true, so rows lacking a value read as true. The returned value is the verification
    ''' Resultado, unless the UPDATE throws.
    ''' </summary>
    Private Function VerificarTabelaSistemas(ByVal TipoBD As String) As Resultado
        ' Estrutura da tabela
        Dim Campos As New List(Of Campos)
        ' CodGraGrp is listed ahead of the key column; it is nullable and not part of the key.
        Campos.Add(New Campos With {.NomeCampo = "CodGraGrp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' CodSistem is the sole key and is 50 characters wide. The CodSistem columns in
        ' SistemasFunc and TempoFunc are declared with the same size, 50.
        Campos.Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "DscSistem", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSistemVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' These numeric, bit and datetime fields carry Tamanho 0, as every non-text field in these
        ' layouts does.
        Campos.Add(New Campos With {.NomeCampo = "HorTepReq", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DiaTepReq", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "SemTepReq", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "IndSistem", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' ImpTipInd is given Tamanho -1 rather than a positive length; every -1 entry in these
        ' layouts is an nvarchar field.
        Campos.Add(New Campos With {.NomeCampo = "ImpTipInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgIndTrq", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgIndTfc", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatUltTrq", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DatUltTfc", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' Because FlgActivo is declared nullable, existing rows can hold null in it, and the
        ' UPDATE below replaces those nulls with true.
        Campos.Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        ' Tabela keeps the verification result so that it can still be returned after the
        ' follow-up update.
        Dim Tabela = VerificarTabela(TipoBD, "Sistemas", Campos)
        ' The UPDATE runs only after a successful verification, because it refers to FlgActivo,
        ' which the table must then contain.
        If Tabela.OK = True Then
            Try
                ' JET SQL accepts the literal True for a bit column, while SQL Server expects the
                ' number 1. That is why the statement text is chosen by TipoBD.
                If TipoBD = "JET" Then
                    Command.CommandText = "UPDATE Sistemas SET FlgActivo = True WHERE FlgActivo IS NULL"
                ElseIf TipoBD = "SQL" Then
                    Command.CommandText = "UPDATE Sistemas SET FlgActivo = 1 WHERE FlgActivo IS NULL"
                End If
                ' The update can be repeated safely: a second run finds no null FlgActivo and
                ' changes nothing, and rows already holding false keep that value.
                Command.ExecuteNonQuery()
            Catch ex As Exception
                ' A failure here replaces the verification result. The caller gets OK = False and
                ' an error made of the exception message, a blank line and the table name, for
                ' example "message" + newline + newline + "Sistemas".
                Return New Resultado With {.OK = False, .Erro = ex.Message & Environment.NewLine & Environment.NewLine & "Sistemas"}
            End Try
        End If

        ' This line is reached in two cases: when verification failed, where its result is
        ' returned with no update attempted, or when the update succeeded. The number of rows the
        ' update changed is not reported.
        Return Tabela
    End Function

    ''' <summary>
    ''' Builds SistemasFunc, a three-column layout pairing CodFunCnr with CodSistem, and returns
    ''' VerificarTabela's result without any further step.
    ''' </summary>
    Private Function VerificarTabelaSistemasFunc(ByVal TipoBD As String) As Resultado
        ' Estrutura da tabela
        Dim Campos As New List(Of Campos)
        ' Both CodFunCnr and CodSistem carry ChavePrimaria = True, so the key is the pair. The
        ' same CodSistem may appear with many CodFunCnr values, but each pair only once.
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodSistem", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = True})
        ' FlgActivo is nullable here too, but unlike in Sistemas, no update fills its null values.
        Campos.Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "SistemasFunc", Campos)
    End Function

#End Region

End Class
