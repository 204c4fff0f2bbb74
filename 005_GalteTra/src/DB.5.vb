' Declares the expected column layout of ten tables. Each private function builds a fresh List(Of
' Campos), with one entry per column giving its name, nullability, SQL type name, length and
' primary-key flag. It then passes TipoBD, the table name and that list to VerificarTabela and
' hands back the Resultado it gets. Only the Armazem check does more: once VerificarTabela reports
' OK, it uses the class's shared Command to run one follow-up UPDATE. The ARQ tables form a key
' hierarchy, CodClasse, then CodFamLia, then CodSubFml, and each matching Func table puts
' CodFunCnr in front of that key.
Imports System.Security.Cryptography

Partial Public Class DB

#Region "Privadas"

    ''' <summary>
    ''' Builds the AnalisesInd layout of 42 columns: two leading columns, then three blocks of 13
    ''' float columns (Num, Den and Anl, each running Jan to Dez and then Tot), and finally
    ''' MedAnlInd. No column is flagged ChavePrimaria and every column is nullable, so the layout
    ''' itself declares no key for this table.
    ''' </summary>
    Private Function VerificarTabelaAnalisesInd(TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)
        ' The colon puts two Add calls on one line, so UltAnlInd and CodEntInd are both appended
        ' here, in that order. Tamanho is 0 for the non-character int column and 50 for the
        ' nvarchar column.
        Campos.Add(New Campos With {.NomeCampo = "UltAnlInd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False}) : Campos.Add(New Campos With {.NomeCampo = "CodEntInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' Start of the Num block: twelve float columns named Jan through Dez plus TotNumInd, all
        ' sharing the NumInd suffix. The Den and Anl blocks below repeat the same twelve prefixes
        ' and Tot, so the three blocks stay parallel.
        Campos.Add(New Campos With {.NomeCampo = "JanNumInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FevNumInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "MarNumInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "AbrNumInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "MaiNumInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "JunNumInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "JulNumInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "AgoNumInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "SetNumInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "OutNumInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NovNumInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DezNumInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TotNumInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' The Den block has exactly the same shape as the Num block, 13 nullable floats. Adding or
        ' renaming a month column in one block means doing the same in the others to keep them
        ' aligned.
        Campos.Add(New Campos With {.NomeCampo = "JanDenInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FevDenInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "MarDenInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "AbrDenInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "MaiDenInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "JunDenInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "JulDenInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "AgoDenInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "SetDenInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "OutDenInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NovDenInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DezDenInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TotDenInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' The Anl block again has the same 13-column shape. With the two leading columns, 3 × 13 =
        ' 39 gives 41 columns before MedAnlInd.
        Campos.Add(New Campos With {.NomeCampo = "JanAnlInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FevAnlInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "MarAnlInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "AbrAnlInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "MaiAnlInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "JunAnlInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "JulAnlInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "AgoAnlInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "SetAnlInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "OutAnlInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NovAnlInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DezAnlInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TotAnlInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' MedAnlInd is the only column outside the three blocks, which brings the total to 42.
        Campos.Add(New Campos With {.NomeCampo = "MedAnlInd", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' The table name passed here is the literal "AnalisesInd", and VerificarTabela's Resultado
        ' is returned without change.
        Return VerificarTabela(TipoBD, "AnalisesInd", Campos)
    End Function

    ''' <summary>
    ''' Builds the AnalisesParam layout of seven nullable columns with no primary-key flag.
    ''' UltAnlInd has the same name and int type as the first column of AnalisesInd.
    ''' </summary>
    Private Function VerificarTabelaAnalisesParam(TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "UltAnlInd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltPrmInd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' Tamanho 1 means CodTipPrm is declared to hold at most one character.
        Campos.Add(New Campos With {.NomeCampo = "CodTipPrm", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        ' FlgPrmInd is a bit column and may be NULL, so any code that reads it has to allow three
        ' states.
        Campos.Add(New Campos With {.NomeCampo = "FlgPrmInd", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "PrmAutInd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' PrmManInd is nvarchar(20), while PrmAutInd above is an int, so the two parameter columns
        ' are declared with different types.
        Campos.Add(New Campos With {.NomeCampo = "PrmManInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "OprPrmInd", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Return VerificarTabela(TipoBD, "AnalisesParam", Campos)
    End Function

    ''' <summary>
    ''' Checks the Armazem layout, then fills NULL FlgActivo values. The follow-up UPDATE runs only
    ''' when VerificarTabela succeeds, and a failure in that UPDATE replaces the otherwise
    ''' successful result.
    ''' </summary>
    Private Function VerificarTabelaArmazem(TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)
        ' CodArmaze is the only key column and the only non-nullable one. Its length of 4 matches
        ' CodArmaze in the Art_Fcd layout, so any key value stored here also fits there.
        Campos.Add(New Campos With {.NomeCampo = "CodArmaze", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "DscArmaze", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' The trailing underscore is part of the literal column name CodMoeda_, which keeps it
        ' nine characters long like most names in this file.
        Campos.Add(New Campos With {.NomeCampo = "CodMoeda_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' The result is kept in a variable so it can be returned unchanged when the follow-up
        ' UPDATE succeeds.
        Dim resultadoGeralCampos = VerificarTabela(TipoBD, "Armazem", Campos)
        ' When the check is not OK, the UPDATE is skipped and the failing Resultado is returned as
        ' it is.
        If resultadoGeralCampos.OK Then
            Try
                ' The boolean literal depends on TipoBD: "JET" uses True and "SQL" uses 1 in the
                ' SET clause. The WHERE clause is the same for both.
                If TipoBD = "JET" Then Command.CommandText = "UPDATE Armazem SET FlgActivo = True WHERE FlgActivo IS NULL"
                If TipoBD = "SQL" Then Command.CommandText = "UPDATE Armazem SET FlgActivo = 1 WHERE FlgActivo IS NULL"
                ' Only rows where FlgActivo IS NULL are touched, so running this check again
                ' leaves rows that already have a value unchanged.
                Command.ExecuteNonQuery()
            Catch ex As Exception
                ' The returned error is the exception message, a blank line, then the table name.
                ' For example, a message "X" becomes "X", two newlines and "Armazem". The earlier
                ' successful result is discarded in this case.
                Return New Resultado With {.OK = False, .Erro = ex.Message & Environment.NewLine & Environment.NewLine & "Armazem"}
            End Try
        End If
        ' Reached both when VerificarTabela failed (no UPDATE ran) and when the UPDATE completed
        ' without an exception.
        Return resultadoGeralCampos
    End Function

    ''' <summary>
    ''' Builds the ARQ01 layout: CodClasse nvarchar(5) as the single non-nullable key, DscClasse,
    ''' and 20 suffixed DscClasse variants. All description columns are nullable nvarchar(30), 22
    ''' columns in total.
    ''' </summary>
    Private Function VerificarTabelaARQ01(TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "CodClasse", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "DscClasse", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' The 20 suffixed columns differ only by their two-letter ending. Each is declared
        ' identically, so adding one more means adding one more line of the same shape.
        Campos.Add(New Campos With {.NomeCampo = "DscClasseBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClassePL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscClasseVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' The table name string "ARQ01" matches the method name here, unlike the Art_Fcd check
        ' further down.
        Return VerificarTabela(TipoBD, "ARQ01", Campos)
    End Function

    ''' <summary>
    ''' ARQ01Func has a two-part key, CodFunCnr nvarchar(15) and CodClasse nvarchar(5). Both are
    ''' non-nullable, so every row needs both values.
    ''' </summary>
    Private Function VerificarTabelaARQ01Func(TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = True})
        ' CodClasse keeps the same type and length 5 as the key of ARQ01, so a class code from
        ' that table fits here without truncation.
        Campos.Add(New Campos With {.NomeCampo = "CodClasse", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        ' FlgActivo is a nullable bit, and unlike the Armazem check, nothing here fills in NULL
        ' values after VerificarTabela.
        Campos.Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Return VerificarTabela(TipoBD, "ARQ01Func", Campos)
    End Function

    ''' <summary>
    ''' ARQ02 is keyed by CodClasse plus CodFamLia, both nvarchar(5) and non-nullable. CodClasse is
    ''' the same column shape as the ARQ01 key.
    ''' </summary>
    Private Function VerificarTabelaARQ02(TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "CodClasse", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodFamLia", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        ' DscFamLia and its 20 suffixed variants follow the same pattern as ARQ01: 21 nullable
        ' nvarchar(30) columns, 23 columns with the key.
        Campos.Add(New Campos With {.NomeCampo = "DscFamLia", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFamLiaVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' Returns VerificarTabela's result for "ARQ02" without further work.
        Return VerificarTabela(TipoBD, "ARQ02", Campos)
    End Function

    ''' <summary>
    ''' ARQ02Func has a three-part key: CodFunCnr(15), then the two-part ARQ02 key with the same
    ''' lengths of 5. All three are non-nullable.
    ''' </summary>
    Private Function VerificarTabelaARQ02Func(TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodClasse", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodFamLia", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        ' FlgActivo is again a nullable bit with no follow-up UPDATE.
        Campos.Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Return VerificarTabela(TipoBD, "ARQ02Func", Campos)
    End Function

    ''' <summary>
    ''' ARQ03 extends the hierarchy with CodSubFml as a third key part, each key column being
    ''' nvarchar(5). Three keys, 21 descriptions and 10 CarTip columns give 34 columns.
    ''' </summary>
    Private Function VerificarTabelaARQ03(TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "CodClasse", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodFamLia", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodSubFml", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        ' The description columns use the spelling Subfml while the key column is CodSubFml. Code
        ' that addresses these columns by name has to use the exact strings given here.
        Campos.Add(New Campos With {.NomeCampo = "DscSubfml", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscSubfmlVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' CarTip01_ to CarTip10_ are ten nullable nvarchar(20) columns. The two-digit number plus
        ' the trailing underscore keeps each name nine characters long.
        Campos.Add(New Campos With {.NomeCampo = "CarTip01_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CarTip02_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CarTip03_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CarTip04_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CarTip05_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CarTip06_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CarTip07_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CarTip08_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CarTip09_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CarTip10_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' Returns the result for "ARQ03" as given by VerificarTabela.
        Return VerificarTabela(TipoBD, "ARQ03", Campos)
    End Function

    ''' <summary>
    ''' ARQ03Func has a four-part key: CodFunCnr(15) followed by the three ARQ03 key columns of
    ''' length 5. Each is non-nullable and flagged ChavePrimaria.
    ''' </summary>
    Private Function VerificarTabelaARQ03Func(TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodClasse", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodFamLia", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodSubFml", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        ' FlgActivo stays nullable here too, the same as in the other Func layouts.
        Campos.Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Return VerificarTabela(TipoBD, "ARQ03Func", Campos)
    End Function

    ''' <summary>
    ''' Builds the layout for the table named "Art_Fcd", with an underscore the method name does not
    ''' have. Its three-part key is CodArtigo(40), CodArmaze(4) and CodForNcd(10).
    ''' </summary>
    Private Function VerificarTabelaArtFcd(TipoBD As String) As Resultado
        Dim Campos As New List(Of Campos)
        Campos.Add(New Campos With {.NomeCampo = "CodArtigo", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = True})
        ' CodArmaze has the same nvarchar(4) shape as the Armazem key, so warehouse codes carry
        ' across between the two tables.
        Campos.Add(New Campos With {.NomeCampo = "CodArmaze", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodForNcd", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = True})
        ' UltCmpArt is the only datetime column in this file, and UltCstArt beside it is a
        ' nullable float.
        Campos.Add(New Campos With {.NomeCampo = "UltCmpArt", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltCstArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' CodArtFcd reuses the length 40 of CodArtigo. DscArtFcd on the next line, at 120, is the
        ' widest nvarchar declared in this file.
        Campos.Add(New Campos With {.NomeCampo = "CodArtFcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscArtFcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 120, .ChavePrimaria = False})
        ' PzoEntrga is the only smallint column here, while UltMovMto below is a plain int. Both
        ' use Tamanho 0 like the other non-character types.
        Campos.Add(New Campos With {.NomeCampo = "PzoEntrga", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltMovMto", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' The Resultado from VerificarTabela is returned directly. No follow-up statement runs for
        ' this table.
        Return VerificarTabela(TipoBD, "Art_Fcd", Campos)
    End Function

#End Region

End Class
