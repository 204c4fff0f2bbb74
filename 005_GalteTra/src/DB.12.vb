' Declares the expected column layout of a series of tables, one private function per table, each
' returning the Resultado that VerificarTabela produces. Each function builds a new List(Of
' Campos) in column order, setting name, nullability, SQL type name, length and primary-key flag,
' plus AutoIncrement on some keys. It then passes the TipoBD it received, a literal table name and
' that list to VerificarTabela, which lives in another part of the partial class. No fields or
' cached lists are shared between calls, so the functions can run in any order and each can be
' edited alone. A Tamanho of 0 goes with types that take no length, positive values fix an
' nvarchar length, and -1 appears on nvarchar columns with no fixed size.
Imports System.Data.SqlClient
Imports PrirovexBiblioteca

Partial Public Class DB

    ''' <summary>
    ''' Leituras is keyed by UltPonto_. Unlike most int keys in this file, this list does not set
    ''' AutoIncrement, so the key gets whatever default the Campos type has for that property.
    ''' </summary>
    Private Function VerificarTabelaLeituras(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        ' UltPonto_ is the only column here with IsNull False. Throughout this file every key
        ' column is declared non-null and every non-key column nullable.
        campos.Add(New Campos With {.NomeCampo = "UltPonto_", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        campos.Add(New Campos With {.NomeCampo = "UltAptFic", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' CodOrdClb is nvarchar(12) here, in LinksOts and in LogAudit, so a value that fits one of
        ' these tables also fits the others.
        campos.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodPonto_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' DatLeitur and VlrLeitur carry Tamanho 0 because datetime and float take no length, the
        ' same convention used for int, bit and smallint throughout.
        campos.Add(New Campos With {.NomeCampo = "DatLeitur", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "VlrLeitur", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "ObsLeitur", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        ' The Resultado from VerificarTabela is returned without inspection, so whatever it
        ' reports reaches this function's caller unchanged.
        Return VerificarTabela(TipoBD, "Leituras", campos)
    End Function

    ''' <summary>
    ''' LinksBiblio is keyed by a non-null auto-increment int UltAptDoc. The same key definition is
    ''' repeated in LinksCadap, LinksFichas, LinksFmea and LinksOts.
    ''' </summary>
    Private Function VerificarTabelaLinksBiblio(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptDoc", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "UltPlnMan", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodDocMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ' URLDocMto is a bit column, while the document reference itself sits in CodDocMto (150)
        ' and NomDocMto (255). The same three columns also appear in LinksFichas and LinksOts.
        campos.Add(New Campos With {.NomeCampo = "URLDocMto", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "NomDocMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LinksBiblio", campos)
    End Function

    ''' <summary>
    ''' LinksCadap keeps only the auto-increment key, an int UltAptReg and the 255-character
    ''' NomDocMto. LinksFmea has the same three-column shape, with UltAptFma in place of UltAptReg.
    ''' </summary>
    Private Function VerificarTabelaLinksCadap(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptDoc", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "UltAptReg", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "NomDocMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LinksCadap", campos)
    End Function

    ''' <summary>
    ''' LinksFichas declares eight columns. UltAptTrf is smallint here and in LinksOts, narrower
    ''' than the int used by the other Ult-prefixed columns, so it cannot hold values above 32767.
    ''' </summary>
    Private Function VerificarTabelaLinksFichas(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptDoc", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "UltAptFic", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "UltAptTrf", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' CodFicha_ keeps length 10 here and in LogAuditFichas. CodObjeto keeps length 30 here and
        ' in Leituras, LogAudit and LogAuditFichas.
        campos.Add(New Campos With {.NomeCampo = "CodFicha_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "NomDocMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "URLDocMto", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodDocMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LinksFichas", campos)
    End Function

    ''' <summary>
    ''' This is the same three-column shape as LinksCadap, with the link column named UltAptFma.
    ''' LinksOts declares a UltAptFma column of the same int type.
    ''' </summary>
    Private Function VerificarTabelaLinksFmea(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptDoc", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "UltAptFma", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "NomDocMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LinksFmea", campos)
    End Function

    ''' <summary>
    ''' LinksForneced has no column with ChavePrimaria set to True, and neither do the
    ''' LinksFuncionario, LinksGastos, LinksOrcPTs, LinksPts and LinksReqEnc lists that follow. The
    ''' description handed to VerificarTabela therefore defines no primary key, and every column is
    ''' nullable.
    ''' </summary>
    Private Function VerificarTabelaLinksForneced(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltCodEnt", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "NomDocMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LinksForneced", campos)
    End Function

    ''' <summary>
    ''' CodFunCnr is nvarchar(15) here and in every other list in this file that declares it:
    ''' Leituras and all LogAudit header tables. It is paired with the usual 255-character
    ''' NomDocMto.
    ''' </summary>
    Private Function VerificarTabelaLinksFuncionario(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "NomDocMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LinksFuncionario", campos)
    End Function

    ''' <summary>
    ''' LinksGastos pairs a six-character CodGastos with NomDocMto and declares no key.
    ''' </summary>
    Private Function VerificarTabelaLinksGastos(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "CodGastos", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 6, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "NomDocMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LinksGastos", campos)
    End Function

    ''' <summary>
    ''' LinksOrcPTs and LinksPts pass identical column lists, NroPedTrb nvarchar(7) and NomDocMto,
    ''' and differ only in the table name. NroPedTrb has the same length in LogAudit.
    ''' </summary>
    Private Function VerificarTabelaLinksOrcPTs(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "NroPedTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 7, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "NomDocMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LinksOrcPTs", campos)
    End Function

    ''' <summary>
    ''' LinksOts is the widest link table, with ten columns. Besides the shared key and document
    ''' columns it carries FlgImpDef and CodTipDoc, plus nullable UltAptTrf, UltAptFic and UltAptFma
    ''' typed exactly as in LinksFichas and LinksFmea.
    ''' </summary>
    Private Function VerificarTabelaLinksOts(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptDoc", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodDocMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "URLDocMto", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "NomDocMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})
        ' A Tamanho of 1 on nvarchar limits FlgImpDef and CodTipDoc to a single character each.
        campos.Add(New Campos With {.NomeCampo = "FlgImpDef", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodTipDoc", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "UltAptTrf", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "UltAptFic", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "UltAptFma", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LinksOts", campos)
    End Function

    ''' <summary>
    ''' This is the same list as VerificarTabelaLinksOrcPTs. Each function builds its own list, so a
    ''' change to one of these two layouts does not carry over to the other.
    ''' </summary>
    Private Function VerificarTabelaLinksPts(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "NroPedTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 7, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "NomDocMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LinksPts", campos)
    End Function

    ''' <summary>
    ''' LinksReqEnc pairs an int UltRqcEnc with NomDocMto and, like the other two-column link
    ''' tables, declares no key.
    ''' </summary>
    Private Function VerificarTabelaLinksReqEnc(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltRqcEnc", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "NomDocMto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LinksReqEnc", campos)
    End Function

    ''' <summary>
    ''' LocaisEnt is keyed by a non-null six-character CodLclEnt, with no AutoIncrement set.
    ''' DscLclEnt uses Tamanho -1, the value SqlClient uses for a max-length nvarchar.
    ''' </summary>
    Private Function VerificarTabelaLocaisEnt(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "CodLclEnt", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 6, .ChavePrimaria = True})
        campos.Add(New Campos With {.NomeCampo = "DscLclEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LocaisEnt", campos)
    End Function

    ''' <summary>
    ''' LocaisObj is keyed by CodLocObj, nvarchar(20). CodPaiLoc is nullable and has the same type
    ''' and length, so any CodLocObj value fits in it.
    ''' </summary>
    Private Function VerificarTabelaLocaisObj(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "CodLocObj", .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = True})
        campos.Add(New Campos With {.NomeCampo = "CodPaiLoc", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "DscLocObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 80, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LocaisObj", campos)
    End Function

    ''' <summary>
    ''' LogAudit declares twelve columns with an auto-increment UltAptLog key. The LogPCName and
    ''' LogURName columns (both 100), LogData and LogVersao recur unchanged in the
    ''' LogAuditBiblioteca, LogAuditFichas, LogAuditFuncionario and LogAuditParamLeitura lists.
    ''' </summary>
    Private Function VerificarTabelaLogAudit(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptLog", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "CodTabela", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        ' CodOpecao is one character, while DscOpecao uses Tamanho -1 rather than a fixed length.
        ' This same pair follows the key in every LogAudit header list.
        campos.Add(New Campos With {.NomeCampo = "CodOpecao", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "DscOpecao", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogPCName", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogURName", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogData", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogVersao", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "NroPedTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 7, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LogAudit", campos)
    End Function

    ''' <summary>
    ''' LogAuditBiblioteca adds UltPlnMan (int) and CodPlnMan (nvarchar 15). It ends with an
    ''' ObsOpecao of Tamanho -1, which LogAudit and LogAuditParamLeitura lack.
    ''' </summary>
    Private Function VerificarTabelaLogAuditBiblioteca(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptLog", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "CodOpecao", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "DscOpecao", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "UltPlnMan", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' CodPlnMan is nvarchar(15) here, as in the LogAuditCalibra and LogAuditFichasDet lists.
        campos.Add(New Campos With {.NomeCampo = "CodPlnMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogPCName", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogURName", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogData", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogVersao", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "ObsOpecao", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LogAuditBiblioteca", campos)
    End Function

    ''' <summary>
    ''' Each detail list keys its rows by its own auto-increment UltAptLogReg. It holds UltAptLog as
    ''' a plain nullable int with the same name and type as the header tables' key, but no Campos
    ''' property here expresses a relation between the two.
    ''' </summary>
    Private Function VerificarTabelaLogAuditBibliotecaDet(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptLogReg", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "UltAptLog", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodCampo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        ' ValorAnt and ValorNovo both use Tamanho -1 rather than a fixed length. Every detail list
        ' in this file declares this pair last.
        campos.Add(New Campos With {.NomeCampo = "ValorAnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "ValorNovo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LogAuditBibliotecaDet", campos)
    End Function

    ''' <summary>
    ''' LogAuditCalibra and LogAuditFichasDet pass identical eight-column lists. Compared with
    ''' LogAuditBibliotecaDet, they add CodTipTbl (two characters) and CodPlnMan (15) between
    ''' UltAptLog and CodCampo.
    ''' </summary>
    Private Function VerificarTabelaLogAuditCalibra(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptLogReg", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "UltAptLog", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodTipTbl", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodPlnMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodCampo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "ValorAnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "ValorNovo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LogAuditCalibra", campos)
    End Function

    ''' <summary>
    ''' LogAuditFichas has the common header layout plus UltAptFic, CodFicha_ and CodObjeto, typed
    ''' as in LinksFichas, and it ends with ObsOpecao.
    ''' </summary>
    Private Function VerificarTabelaLogAuditFichas(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptLog", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "CodOpecao", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "DscOpecao", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "UltAptFic", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodFicha_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogPCName", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogURName", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogData", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogVersao", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "ObsOpecao", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LogAuditFichas", campos)
    End Function

    ''' <summary>
    ''' This is the same column list as VerificarTabelaLogAuditCalibra. Each function owns its copy,
    ''' so editing one leaves the other as it was.
    ''' </summary>
    Private Function VerificarTabelaLogAuditFichasDet(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptLogReg", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "UltAptLog", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodTipTbl", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodPlnMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodCampo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "ValorAnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "ValorNovo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LogAuditFichasDet", campos)
    End Function

    ''' <summary>
    ''' LogAuditFuncionario inserts CodUser before CodFunCnr, and both columns share the
    ''' 15-character length.
    ''' </summary>
    Private Function VerificarTabelaLogAuditFuncionario(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptLog", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "CodOpecao", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "DscOpecao", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodUser", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogPCName", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogURName", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogData", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogVersao", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "ObsOpecao", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LogAuditFuncionario", campos)
    End Function

    ''' <summary>
    ''' LogAuditFuncionarioDet is the only detail list with CodCampoUser, a 50-character column
    ''' placed before the 15-character CodCampo, which gives it eight columns.
    ''' </summary>
    Private Function VerificarTabelaLogAuditFuncionarioDet(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptLogReg", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "UltAptLog", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodTipTbl", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 2, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodCampoUser", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodCampo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "ValorAnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "ValorNovo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LogAuditFuncionarioDet", campos)
    End Function

    ''' <summary>
    ''' Although its name lacks the Det suffix, LogAuditObjectos has exactly the six-column detail
    ''' layout of LogAuditBibliotecaDet and LogAuditParamLeituraDet, keyed by UltAptLogReg.
    ''' </summary>
    Private Function VerificarTabelaLogAuditObjectos(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptLogReg", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "UltAptLog", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodCampo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "ValorAnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "ValorNovo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LogAuditObjectos", campos)
    End Function

    ''' <summary>
    ''' LogAuditParamLeitura has nine columns: the common header set plus CodPonto_ nvarchar(20),
    ''' the same length as in Leituras. It has no ObsOpecao column.
    ''' </summary>
    Private Function VerificarTabelaLogAuditParamLeitura(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptLog", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "CodOpecao", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "DscOpecao", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodPonto_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogPCName", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogURName", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogData", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "LogVersao", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LogAuditParamLeitura", campos)
    End Function

    ''' <summary>
    ''' This six-column detail list is identical to those of LogAuditBibliotecaDet and
    ''' LogAuditObjectos. Only the table name string passed to VerificarTabela differs.
    ''' </summary>
    Private Function VerificarTabelaLogAuditParamLeituraDet(ByVal TipoBD As String) As Resultado
        Dim campos As New List(Of Campos)
        campos.Add(New Campos With {.NomeCampo = "UltAptLogReg", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        campos.Add(New Campos With {.NomeCampo = "UltAptLog", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodCampo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "CodTipReg", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "ValorAnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        campos.Add(New Campos With {.NomeCampo = "ValorNovo", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})

        Return VerificarTabela(TipoBD, "LogAuditParamLeituraDet", campos)
    End Function

End Class
