' Describes the expected column layout of a group of tables and has VerificarTabela check each one
' against the database named by TipoBD. The tables are audit logs with header and detail pairs,
' workstation logs, message tables, lots, the article master and currencies. Each Private function
' builds a local List(Of Campos) with one entry per column, giving name, nullability, SQL type
' name, size and key flags. It then returns the Resultado of VerificarTabela unchanged. Table and
' column names come from NameOf on model classes, so each string follows the declared spelling of
' a class or property. The functions read and write no field of DB, so none depends on another
' having run first.
Partial Public Class DB

    ''' <summary>
    ''' Layout for LogAuditPTs, which has the same shape as the three Det tables further down: an
    ''' auto-increment row key, a UltAptLog column, a field code, a one-character record type, and
    ''' the previous and new values.
    ''' </summary>
    Private Function VerificarTabelaLogAuditPTs(TipoBD As String) As Resultado
        ' The list is created fresh on every call, so calling the function again never adds
        ' duplicate column entries.
        Dim Cpos As List(Of Campos) = New List(Of Campos)

        ' Only this column is declared IsNull = False. It is both the primary key and
        ' auto-increment, and Tamanho 0 is the size used throughout this file for fixed-size types
        ' such as int, datetime, float, bit and smallint.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditPTs.UltAptLogReg), .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' A plain nullable int with no key flag. It has the same name and type as the primary key
        ' of the audit header tables, but no relation between them is declared in this list.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditPTs.UltAptLog), .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditPTs.CodCampo), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditPTs.CodTipReg), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        ' A size of -1 appears only on free-text columns such as the previous and new values,
        ' descriptions, message text and observations. Every other nvarchar column in this file
        ' has a positive length, so VerificarTabela receives -1 as a value distinct from any fixed
        ' length.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditPTs.ValorAnt), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditPTs.ValorNovo), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        ' NameOf(LogAuditPTs) yields the string "LogAuditPTs" when the code compiles. Renaming
        ' that class therefore changes the table name passed here with no other edit.
        VerificarTabelaLogAuditPTs = VerificarTabela(TipoBD, NameOf(LogAuditPTs), Cpos)
    End Function
    ''' <summary>
    ''' Header layout for system audit entries. Unlike the Det tables, its key column is UltAptLog
    ''' itself, and it records who acted, on which machine and user account, when, and at what
    ''' version.
    ''' </summary>
    Private Function VerificarTabelaLogAuditSistemas(TipoBD As String) As Resultado
        Dim Cpos As List(Of Campos) = New List(Of Campos)

        ' Here UltAptLog is the non-null auto-increment primary key. In LogAuditSistemasDet the
        ' same name is an ordinary nullable int, and the detail rows get their own UltAptLogReg
        ' key.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditSistemas.UltAptLog), .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' CodOpecao is one character long, while its companion DscOpecao on the next line uses the
        ' -1 free-text size.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditSistemas.CodOpecao), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditSistemas.DscOpecao), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' CodSistem is the only column in the audit headers that differs from LogAuditTipObjeto,
        ' where a 5-character CodTipObj takes its place.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditSistemas.CodSistem), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' CodFunCnr is 15 characters in every table of this file that declares it, and the same
        ' length is used for CodRegFun and CodUpdFun in MestreArtigos.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditSistemas.CodFunCnr), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' LogPCName and LogURName are both 100 characters here. LogPostos declares a column with
        ' the same length but spells it LogPcName, and NameOf passes each spelling as written.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditSistemas.LogPCName), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditSistemas.LogURName), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditSistemas.LogData), .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' LogVersao is a nullable int. The same column closes all three audit header layouts.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditSistemas.LogVersao), .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})

        VerificarTabelaLogAuditSistemas = VerificarTabela(TipoBD, NameOf(LogAuditSistemas), Cpos)
    End Function
    ''' <summary>
    ''' Detail layout paired with LogAuditSistemas. Its columns are identical to those of
    ''' LogAuditPTs and LogAuditTipTrabalhoDet; only the table name passed to VerificarTabela
    ''' differs.
    ''' </summary>
    Private Function VerificarTabelaLogAuditSistemasDet(TipoBD As String) As Resultado
        Dim Cpos As List(Of Campos) = New List(Of Campos)

        ' The detail table has its own auto-increment key, so several detail rows can carry the
        ' same UltAptLog value.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditSistemasDet.UltAptLogReg), .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' Nullable, with no key flag. A detail row is therefore accepted by this layout even when
        ' UltAptLog is empty.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditSistemasDet.UltAptLog), .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' CodCampo is limited to 15 characters in all four detail-style layouts.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditSistemasDet.CodCampo), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditSistemasDet.CodTipReg), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditSistemasDet.ValorAnt), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditSistemasDet.ValorNovo), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        VerificarTabelaLogAuditSistemasDet = VerificarTabela(TipoBD, NameOf(LogAuditSistemasDet), Cpos)
    End Function

    ''' <summary>
    ''' Header layout for object-type audit entries. It matches LogAuditSistemas column for column,
    ''' except that the 5-character CodTipObj replaces the 50-character CodSistem.
    ''' </summary>
    Private Function VerificarTabelaLogAuditTipObjeto(TipoBD As String) As Resultado
        Dim Cpos As List(Of Campos) = New List(Of Campos)

        ' Non-null auto-increment primary key, placed first in the list as it is in every layout
        ' here that declares a key.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjeto.UltAptLog), .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjeto.CodOpecao), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjeto.DscOpecao), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' CodTipObj is 5 characters, the same length used for the class, family and subfamily
        ' codes in MestreArtigos.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjeto.CodTipObj), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjeto.CodFunCnr), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjeto.LogPCName), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjeto.LogURName), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjeto.LogData), .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjeto.LogVersao), .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})

        VerificarTabelaLogAuditTipObjeto = VerificarTabela(TipoBD, NameOf(LogAuditTipObjeto), Cpos)
    End Function
    ''' <summary>
    ''' Detail layout for object-type audits. It is the only detail layout that adds a DscCampo
    ''' column beside CodCampo, so it has seven columns where the others have six.
    ''' </summary>
    Private Function VerificarTabelaLogAuditTipObjetoDet(TipoBD As String) As Resultado
        Dim Cpos As List(Of Campos) = New List(Of Campos)

        ' The row key is named UltAptLogReg, as in the other detail layouts.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjetoDet.UltAptLogReg), .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjetoDet.UltAptLog), .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjetoDet.CodCampo), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' DscCampo has the same 15-character limit as CodCampo. A description longer than 15
        ' characters does not fit this declared size.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjetoDet.DscCampo), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' CodTipReg is a single character in every detail layout.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjetoDet.CodTipReg), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjetoDet.ValorAnt), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipObjetoDet.ValorNovo), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        VerificarTabelaLogAuditTipObjetoDet = VerificarTabela(TipoBD, NameOf(LogAuditTipObjetoDet), Cpos)
    End Function

    ''' <summary>
    ''' Header layout for work-type audit entries. It has ten columns, one more than the other
    ''' headers, because the identifying code is split into two 3-character columns.
    ''' </summary>
    Private Function VerificarTabelaLogAuditTipTrabalho(TipoBD As String) As Resultado
        Dim Cpos As List(Of Campos) = New List(Of Campos)

        ' Non-null auto-increment primary key, the same as in the other audit headers.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalho.UltAptLog), .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalho.CodOpecao), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalho.DscOpecao), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' CodTipMan and CodTipTrb are each 3 characters and take the place of the single code
        ' column used by the other headers.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalho.CodTipMan), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalho.CodTipTrb), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalho.CodFunCnr), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalho.LogPCName), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalho.LogURName), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalho.LogData), .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalho.LogVersao), .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})


        VerificarTabelaLogAuditTipTrabalho = VerificarTabela(TipoBD, NameOf(LogAuditTipTrabalho), Cpos)
    End Function
    ''' <summary>
    ''' Detail layout paired with LogAuditTipTrabalho. Its six columns match those of
    ''' LogAuditSistemasDet.
    ''' </summary>
    Private Function VerificarTabelaLogAuditTipTrabalhoDet(TipoBD As String) As Resultado
        Dim Cpos As List(Of Campos) = New List(Of Campos)

        ' Each detail row gets its own auto-increment key, separate from the header key held in
        ' UltAptLog.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalhoDet.UltAptLogReg), .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' The header key is stored here as a nullable int with no key flag.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalhoDet.UltAptLog), .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalhoDet.CodCampo), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalhoDet.CodTipReg), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalhoDet.ValorAnt), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogAuditTipTrabalhoDet.ValorNovo), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        VerificarTabelaLogAuditTipTrabalhoDet = VerificarTabela(TipoBD, NameOf(LogAuditTipTrabalhoDet), Cpos)
    End Function

    ''' <summary>
    ''' Workstation log layout. Every column is nullable and none is flagged as a primary key, so
    ''' VerificarTabela receives a list with no key column for this table.
    ''' </summary>
    Private Function VerificarTabelaLogPostos(TipoBD As String) As Resultado
        Dim Cpos As List(Of Campos) = New List(Of Campos)

        ' CodFunCnr opens this list, and its 15-character limit matches the other tables in this
        ' file.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogPostos.CodFunCnr), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' The property is named LogData__ with two trailing underscores. NameOf passes that exact
        ' string, so the column differs in name from the LogData columns in the audit headers.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogPostos.LogData__), .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' Spelled LogPcName, unlike LogPCName in the audit headers. The length, 100, is the same.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogPostos.LogPcName), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        ' PrdIDName is limited to 3 characters.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogPostos.PrdIDName), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        ' LogURName is 100 characters, matching the audit headers.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(LogPostos.LogURName), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})

        VerificarTabelaLogPostos = VerificarTabela(TipoBD, NameOf(LogPostos), Cpos)
    End Function

    ''' <summary>
    ''' Lot layout with seven columns. As with LogPostos, no column is flagged as a primary key and
    ''' all are nullable.
    ''' </summary>
    Private Function VerificarTabelaLotes(TipoBD As String) As Resultado
        Dim Cpos As List(Of Campos) = New List(Of Campos)

        ' The lot code is 20 characters.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(Lotes.CodLotArt), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(Lotes.CodArtigo), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        ' CodArmaze is 4 characters.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(Lotes.CodArmaze), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = False})
        ' Both the creation and expiry dates are datetime columns with size 0.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(Lotes.DatCriLot), .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(Lotes.DatValLot), .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' SldExsArt and CstMedArt are float with size 0. CstMedArt is also declared as float in
        ' MestreArtigos.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(Lotes.SldExsArt), .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(Lotes.CstMedArt), .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})

        VerificarTabelaLotes = VerificarTabela(TipoBD, NameOf(Lotes), Cpos)
    End Function
    ''' <summary>
    ''' Layout with only two columns and no key column: a nullable int UltMsgPed and a 255-character
    ''' text.
    ''' </summary>
    Private Function VerificarTabelaMensagens(TipoBD As String) As Resultado
        Dim Cpos As List(Of Campos) = New List(Of Campos)

        Cpos.Add(New Campos With {.NomeCampo = NameOf(Mensagens.UltMsgPnt), .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' 255 is the only length used for DscMsgPed. The longer message tables use -1 for their
        ' text instead.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(Mensagens.DscMsgPnt), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        VerificarTabelaMensagens = VerificarTabela(TipoBD, NameOf(Mensagens), Cpos)
    End Function
    ''' <summary>
    ''' Message layout tied to a 7-character NroPedTrb. The key here is flagged ChavePrimaria but
    ''' AutoIncrement is not set, unlike the audit keys.
    ''' </summary>
    Private Function VerificarTabelaMensagensPTs(TipoBD As String) As Resultado
        Dim Cpos As List(Of Campos) = New List(Of Campos)

        ' Non-null primary key. Because AutoIncrement is left out of the initializer, Campos keeps
        ' whatever default that property has.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensPTs.UltMsgPed), .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' NroPedTrb is 7 characters.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensPTs.NroPedTrb), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 7, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensPTs.CodFunCnr), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensPTs.DatMsgPed), .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' The message text uses the -1 free-text size.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensPTs.TxtMsgPed), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' FlgMsgPed and ScrMsgPed are bit columns with size 0. In this table FlgMsgPed comes
        ' first; the two purchase and exit request tables list them the other way round.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensPTs.FlgMsgPed), .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensPTs.ScrMsgPed), .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        VerificarTabelaMensagensPTs = VerificarTabela(TipoBD, NameOf(MensagensPTs), Cpos)
    End Function

    ''' <summary>
    ''' Message layout for purchase requests. It has the same columns as MensagensPTs, except that
    ''' the int UltReqCmp replaces the 7-character NroPedTrb.
    ''' </summary>
    Private Function VerificarTabelaMensagensReqCompra(TipoBD As String) As Resultado
        Dim Cpos As List(Of Campos) = New List(Of Campos)
        ' Non-null primary key without AutoIncrement set, as in MensagensPTs.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensReqCompra.UltMsgPed), .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' UltReqCmp is a nullable int.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensReqCompra.UltReqCmp), .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensReqCompra.CodFunCnr), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensReqCompra.DatMsgPed), .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensReqCompra.TxtMsgPed), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' ScrMsgPed is added before FlgMsgPed here. The list therefore reaches VerificarTabela in
        ' a different order from MensagensPTs.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensReqCompra.ScrMsgPed), .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensReqCompra.FlgMsgPed), .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        VerificarTabelaMensagensReqCompra = VerificarTabela(TipoBD, NameOf(MensagensReqCompra), Cpos)
    End Function
    ''' <summary>
    ''' Message layout for exit requests. It has the same columns as MensagensReqCompra, with
    ''' UltReqInt in place of UltReqCmp, but its UltMsgPed is nullable and is not flagged as a key.
    ''' </summary>
    Private Function VerificarTabelaMensagensReqSaida(TipoBD As String) As Resultado
        Dim Cpos As List(Of Campos) = New List(Of Campos)

        ' Unlike the two tables above, UltMsgPed here has IsNull = True and ChavePrimaria = False.
        ' This table's list therefore has no key column.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensReqSaida.UltMsgPed), .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' UltReqInt is a nullable int.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensReqSaida.UltReqInt), .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensReqSaida.CodFunCnr), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensReqSaida.DatMsgPed), .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensReqSaida.TxtMsgPed), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensReqSaida.ScrMsgPed), .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MensagensReqSaida.FlgMsgPed), .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        VerificarTabelaMensagensReqSaida = VerificarTabela(TipoBD, NameOf(MensagensReqSaida), Cpos)
    End Function

    ''' <summary>
    ''' Article master layout. It is by far the longest list here: a 40-character non-null key,
    ''' classification codes, a base description plus twenty suffixed description columns, unit and
    ''' cost, ten CarArt columns, two flags, and creation and update stamps.
    ''' </summary>
    Private Function VerificarTabelaMestreArtigos(TipoBD As String) As Resultado
        Dim Cpos As List(Of Campos) = New List(Of Campos)

        ' The 40-character size is shared with CodArtMww, CodFabArt, CodExtArt and
        ' Lotes.CodArtigo.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CodArtigo), .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = True})
        ' CodArtMww, CodFabArt and CodExtArt are nullable, even though they have the same
        ' 40-character length as the key.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CodArtMww), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CodFabArt), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CodExtArt), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        ' NroCodSel is the only smallint column in this file.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.NroCodSel), .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' CodClasse, CodFamLia, CodSubFml and NroSeqArt are each 5 characters.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CodClasse), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CodFamLia), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CodSubFml), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.NroSeqArt), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        ' DscArtigo is 100 characters. Every suffixed DscArtigo column that follows keeps this
        ' same length, so a change to one size applies to none of the others.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigo), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoBA), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoBR), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoCN), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoCZ), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoDE), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoEN), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoES), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoFR), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoHR), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoHU), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoIT), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoNL), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoNO), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoPL), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoRO), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoRU), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoSA), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoSR), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoTH), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DscArtigoVN), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        ' UndArtigo is 5 characters.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.UndArtigo), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        ' EspCmpArt is 75 characters, a length used nowhere else in this file.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.EspCmpArt), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 75, .ChavePrimaria = False})
        ' CstMedArt is float, as in Lotes.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CstMedArt), .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' UltAptReg is a nullable int with no key flag.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.UltAptReg), .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' ObsArtigo uses the -1 free-text size.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.ObsArtigo), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' FotArtigo has a fixed limit of 255 characters.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.FotArtigo), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        ' Ten CarArt columns follow, numbered 01 through 10 with a trailing underscore. Each is 30
        ' characters.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CarArt01_), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CarArt02_), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CarArt03_), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CarArt04_), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CarArt05_), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CarArt06_), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CarArt07_), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CarArt08_), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CarArt09_), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CarArt10_), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' FlgArtObj and FlgArtIna are nullable bit columns.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.FlgArtObj), .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.FlgArtIna), .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' CodRegFun/DatRegFun and CodUpdFun/DatUpdFun are pairs of a 15-character code and a
        ' datetime. The code length matches CodFunCnr elsewhere.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CodRegFun), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DatRegFun), .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.CodUpdFun), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(MestreArtigos.DatUpdFun), .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})

        ' The whole list is checked in a single VerificarTabela call, under the table name
        ' "MestreArtigos".
        VerificarTabelaMestreArtigos = VerificarTabela(TipoBD, NameOf(MestreArtigos), Cpos)
    End Function
    ''' <summary>
    ''' Currency layout with four columns, keyed by a 3-character code.
    ''' </summary>
    Private Function VerificarTabelaMoedas(TipoBD As String) As Resultado
        Dim Cpos As List(Of Campos) = New List(Of Campos)

        ' Non-null nvarchar primary key of 3 characters, with AutoIncrement not set. It is the
        ' only text primary key in this file besides MestreArtigos.CodArtigo.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(Moedas.CodMoeda_), .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = True})
        ' DscMoeda_ is 30 characters.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(Moedas.DscMoeda_), .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' VlrMoeda_ is float with size 0, and FlgMoeda_ is a nullable bit.
        Cpos.Add(New Campos With {.NomeCampo = NameOf(Moedas.VlrMoeda_), .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Cpos.Add(New Campos With {.NomeCampo = NameOf(Moedas.FlgMoeda_), .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        VerificarTabelaMoedas = VerificarTabela(TipoBD, NameOf(Moedas), Cpos)
    End Function

End Class
