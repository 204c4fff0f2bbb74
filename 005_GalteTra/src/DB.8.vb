' Describes, for eighteen tables, the columns each table is expected to have, and hands each
' description to VerificarTabela together with the database type string and the table name. Every
' method follows the same path: it builds a fresh List(Of Campos), adds one Campos per column
' giving its name, nullability, SQL type name, primary-key flag and size, then returns the
' Resultado that VerificarTabela produces. The methods share no state, because each list is local
' and TipoBD passes through unchanged, so they can run in any order. Several column names recur
' across tables with identical type and size.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports PrirovexFerramentas

Partial Public Class DB

#Region "Verificar Tabelas"

    ''' <summary>
    ''' ClienteFunc flags both CodFunCnr and CodForNcd as ChavePrimaria, so the key handed to
    ''' VerificarTabela is the pair of them. Each is declared non-null. The widths, nvarchar 15 and
    ''' nvarchar 10, match the widths those names have in Entradas, Contratos and FerrOT, so a value
    ''' taken from one of those tables fits here without truncation.
    ''' </summary>
    Private Function VerificarTabelaClienteFunc(ByVal TipoBD As String) As Resultado
        Dim ChavesClienteFunc As New List(Of Campos)()
        ' In every table of this file, a column flagged ChavePrimaria True also has IsNull False,
        ' which SQL Server requires of primary-key columns; a new key column added here needs both
        ' settings.
        ChavesClienteFunc.Add(New Campos() With {.NomeCampo = "CodFunCnr", .IsNull = False, .TipoCampo = "nvarchar", .ChavePrimaria = True, .Tamanho = 15})
        ChavesClienteFunc.Add(New Campos() With {.NomeCampo = "CodForNcd", .IsNull = False, .TipoCampo = "nvarchar", .ChavePrimaria = True, .Tamanho = 10})
        ' Fixed-size types such as bit, int, datetime, float and smallint get Tamanho 0 throughout
        ' this file; only nvarchar columns carry a nonzero width.
        ChavesClienteFunc.Add(New Campos() With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .ChavePrimaria = False, .Tamanho = 0})
        ' The Resultado is returned as it is, and nothing in this method inspects it, so any
        ' reaction to a failed check belongs to whoever calls these methods.
        Return VerificarTabela(TipoBD, "ClienteFunc", ChavesClienteFunc)
    End Function

    ''' <summary>
    ''' CondPag has two columns: the non-null key CodCndPag, limited to four characters, and an
    ''' optional description of up to 50 characters.
    ''' </summary>
    Private Function VerificarTabelaCondPag(ByVal TipoBD As String) As Resultado
        Dim ChavesCondPag As New List(Of Campos)()
        ChavesCondPag.Add(New Campos() With {.NomeCampo = "CodCndPag", .IsNull = False, .TipoCampo = "nvarchar", .ChavePrimaria = True, .Tamanho = 4})
        ChavesCondPag.Add(New Campos() With {.NomeCampo = "DscCndPag", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        Return VerificarTabela(TipoBD, "CondPag", ChavesCondPag)
    End Function

    ''' <summary>
    ''' Conta has one untagged description, DscConta_, plus twenty copies whose names end in
    ''' two-letter suffixes, all nullable nvarchar 50. Familia uses the same twenty suffixes, in the
    ''' same order, on DscFmlObj at width 30. Adding or removing a suffix in one list leaves the
    ''' other list as it was unless it is edited too.
    ''' </summary>
    Private Function VerificarTabelaConta(ByVal TipoBD As String) As Resultado
        Dim ChavesConta As New List(Of Campos)()
        ' CodConta_ is the only key, at nvarchar 20. CodConPai further down has the same width, so
        ' any CodConta_ value fits into it unchanged.
        ChavesConta.Add(New Campos() With {.NomeCampo = "CodConta_", .IsNull = False, .TipoCampo = "nvarchar", .ChavePrimaria = True, .Tamanho = 20})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscConta_", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaBA", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaBR", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaCN", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaCZ", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaDE", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaEN", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaES", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaFR", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaHR", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaHU", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaIT", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaNL", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaNO", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaPL", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaRO", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaRU", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaSA", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaSR", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaTH", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesConta.Add(New Campos() With {.NomeCampo = "DscContaVN", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ' FlgGestao is declared as a one-character nvarchar, not a bit like FlgActivo, FlgCttDef
        ' or FlgContra elsewhere in this file, so code that reads it gets a string. NivConta_
        ' holds up to two characters.
        ChavesConta.Add(New Campos() With {.NomeCampo = "FlgGestao", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 1})
        ChavesConta.Add(New Campos() With {.NomeCampo = "NivConta_", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 2})
        ' CodConPai is nullable, so a Conta row may be stored with no value in it.
        ChavesConta.Add(New Campos() With {.NomeCampo = "CodConPai", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 20})
        Return VerificarTabela(TipoBD, "Conta", ChavesConta)
    End Function

    ''' <summary>
    ''' Contactos is keyed on the int UltCodCon alone. UltCodEnt, the default-contact bit and the
    ''' text columns all allow null.
    ''' </summary>
    Private Function VerificarTabelaContactos(ByVal TipoBD As String) As Resultado
        Dim ChavesContactos As New List(Of Campos)()
        ' UltCodCon is also the int key of Contratos and the first key column of ContratosObj,
        ' with the same type and non-null setting in all three tables.
        ChavesContactos.Add(New Campos() With {.NomeCampo = "UltCodCon", .IsNull = False, .TipoCampo = "int", .ChavePrimaria = True, .Tamanho = 0})
        ChavesContactos.Add(New Campos() With {.NomeCampo = "UltCodEnt", .IsNull = True, .TipoCampo = "int", .ChavePrimaria = False, .Tamanho = 0})
        ChavesContactos.Add(New Campos() With {.NomeCampo = "FlgCttDef", .IsNull = True, .TipoCampo = "bit", .ChavePrimaria = False, .Tamanho = 0})
        ChavesContactos.Add(New Campos() With {.NomeCampo = "NomCttEnt", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ChavesContactos.Add(New Campos() With {.NomeCampo = "FunCttEnt", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 50})
        ' TelCttEnt and TmvCttEnt share a 17-character limit, while EmlCttEnt allows up to 100.
        ChavesContactos.Add(New Campos() With {.NomeCampo = "TelCttEnt", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 17})
        ChavesContactos.Add(New Campos() With {.NomeCampo = "TmvCttEnt", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 17})
        ChavesContactos.Add(New Campos() With {.NomeCampo = "EmlCttEnt", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 100})
        Return VerificarTabela(TipoBD, "Contactos", ChavesContactos)
    End Function

    ''' <summary>
    ''' Contratos is keyed on UltCodCon alone. Every other column, including the contract code
    ''' CodContra, is nullable and not part of the key, so this declaration gives CodContra no
    ''' uniqueness.
    ''' </summary>
    Private Function VerificarTabelaContratos(ByVal TipoBD As String) As Resultado
        Dim ChavesContratos As New List(Of Campos)()
        ' This key has the same name and type as the key of Contactos, but the two lists are built
        ' independently; changing one leaves the other as it is.
        ChavesContratos.Add(New Campos() With {.NomeCampo = "UltCodCon", .IsNull = False, .TipoCampo = "int", .ChavePrimaria = True, .Tamanho = 0})
        ChavesContratos.Add(New Campos() With {.NomeCampo = "CodContra", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 10})
        ChavesContratos.Add(New Campos() With {.NomeCampo = "NomContra", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 250})
        ' Tamanho -1 is the only negative width in this file, and it appears here and on ObsDocAss
        ' in DocsArtigos and DocsAuto. SqlClient and the SQL Server catalog views report
        ' nvarchar(max) columns with a length of -1.
        ChavesContratos.Add(New Campos() With {.NomeCampo = "DscContra", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = -1})
        ChavesContratos.Add(New Campos() With {.NomeCampo = "CodTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 1})
        ChavesContratos.Add(New Campos() With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 20})
        ' CodCliNte and CodForNcd both use nvarchar 10, the width CodForNcd also has in
        ' ClienteFunc and Entradas.
        ChavesContratos.Add(New Campos() With {.NomeCampo = "CodCliNte", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 10})
        ChavesContratos.Add(New Campos() With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 10})
        ' DatIniCon and DatFimCon are independent nullable datetimes, and nothing in this
        ' declaration ties one to the other.
        ChavesContratos.Add(New Campos() With {.NomeCampo = "DatIniCon", .IsNull = True, .TipoCampo = "datetime", .ChavePrimaria = False, .Tamanho = 0})
        ChavesContratos.Add(New Campos() With {.NomeCampo = "DatFimCon", .IsNull = True, .TipoCampo = "datetime", .ChavePrimaria = False, .Tamanho = 0})
        ' The cost, hour, day and event figures are all float, so they are stored as approximate
        ' binary values rather than fixed decimals; sums of many rows can show small rounding
        ' differences.
        ChavesContratos.Add(New Campos() With {.NomeCampo = "CstMatCon", .IsNull = True, .TipoCampo = "float", .ChavePrimaria = False, .Tamanho = 0})
        ChavesContratos.Add(New Campos() With {.NomeCampo = "CstTotCon", .IsNull = True, .TipoCampo = "float", .ChavePrimaria = False, .Tamanho = 0})
        ChavesContratos.Add(New Campos() With {.NomeCampo = "NroHorCon", .IsNull = True, .TipoCampo = "float", .ChavePrimaria = False, .Tamanho = 0})
        ChavesContratos.Add(New Campos() With {.NomeCampo = "NroDiaCon", .IsNull = True, .TipoCampo = "float", .ChavePrimaria = False, .Tamanho = 0})
        ChavesContratos.Add(New Campos() With {.NomeCampo = "NroEvtCon", .IsNull = True, .TipoCampo = "float", .ChavePrimaria = False, .Tamanho = 0})
        ChavesContratos.Add(New Campos() With {.NomeCampo = "FlgContra", .IsNull = True, .TipoCampo = "bit", .ChavePrimaria = False, .Tamanho = 0})
        Return VerificarTabela(TipoBD, "Contratos", ChavesContratos)
    End Function

    ''' <summary>
    ''' ContratosObj has only key columns: UltCodCon as an int and CodObjeto as nvarchar 30, both
    ''' non-null. The composite key declared here is the pair, so one UltCodCon can pair with
    ''' several CodObjeto values.
    ''' </summary>
    Private Function VerificarTabelaContratosObj(ByVal TipoBD As String) As Resultado
        Dim ChavesContrObj As New List(Of Campos)()
        ChavesContrObj.Add(New Campos() With {.NomeCampo = "UltCodCon", .IsNull = False, .TipoCampo = "int", .ChavePrimaria = True, .Tamanho = 0})
        ' CodObjeto keeps width 30 here, as in DocsAuto and FerrOT.
        ChavesContrObj.Add(New Campos() With {.NomeCampo = "CodObjeto", .IsNull = False, .TipoCampo = "nvarchar", .ChavePrimaria = True, .Tamanho = 30})
        Return VerificarTabela(TipoBD, "ContratosObj", ChavesContrObj)
    End Function

    ''' <summary>
    ''' No column in DocsArtigos is flagged as a key, and every column allows null, so this list
    ''' declares no primary key. DocsAuto, Especialidade, Eventos, Factores and Feriados are built
    ''' the same way, six tables in all.
    ''' </summary>
    Private Function VerificarTabelaDocsArtigos(ByVal TipoBD As String) As Resultado
        Dim ChavesDocsArtigos As New List(Of Campos)()
        ' CodArtigo, at 40 characters, is the widest code column in this file.
        ChavesDocsArtigos.Add(New Campos() With {.NomeCampo = "CodArtigo", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 40})
        ChavesDocsArtigos.Add(New Campos() With {.NomeCampo = "CodDocAss", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 25})
        ChavesDocsArtigos.Add(New Campos() With {.NomeCampo = "DscDocAss", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 60})
        ChavesDocsArtigos.Add(New Campos() With {.NomeCampo = "DatDocAss", .IsNull = True, .TipoCampo = "datetime", .ChavePrimaria = False, .Tamanho = 0})
        ChavesDocsArtigos.Add(New Campos() With {.NomeCampo = "ObsDocAss", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = -1})
        ' LnkDocAss allows 255 characters, and DscDocAss allows 60.
        ChavesDocsArtigos.Add(New Campos() With {.NomeCampo = "LnkDocAss", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 255})
        ChavesDocsArtigos.Add(New Campos() With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .ChavePrimaria = False, .Tamanho = 0})
        Return VerificarTabela(TipoBD, "DocsArtigos", ChavesDocsArtigos)
    End Function

    ''' <summary>
    ''' DocsAuto matches DocsArtigos column for column, except that CodArtigo is replaced by
    ''' CodObjeto and MatricObj. CodDocAss, DscDocAss, DatDocAss, ObsDocAss, LnkDocAss and FlgActivo
    ''' keep the same types and sizes in both lists.
    ''' </summary>
    Private Function VerificarTabelaDocsAuto(ByVal TipoBD As String) As Resultado
        Dim ChavesDocsAuto As New List(Of Campos)()
        ChavesDocsAuto.Add(New Campos() With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesDocsAuto.Add(New Campos() With {.NomeCampo = "MatricObj", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 15})
        ChavesDocsAuto.Add(New Campos() With {.NomeCampo = "CodDocAss", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 25})
        ChavesDocsAuto.Add(New Campos() With {.NomeCampo = "DscDocAss", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 60})
        ChavesDocsAuto.Add(New Campos() With {.NomeCampo = "DatDocAss", .IsNull = True, .TipoCampo = "datetime", .ChavePrimaria = False, .Tamanho = 0})
        ChavesDocsAuto.Add(New Campos() With {.NomeCampo = "ObsDocAss", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = -1})
        ChavesDocsAuto.Add(New Campos() With {.NomeCampo = "LnkDocAss", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 255})
        ChavesDocsAuto.Add(New Campos() With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .ChavePrimaria = False, .Tamanho = 0})
        Return VerificarTabela(TipoBD, "DocsAuto", ChavesDocsAuto)
    End Function

    ''' <summary>
    ''' Entradas is keyed on the int UltEntrda, and every other column is nullable. VlrEntrda,
    ''' IvaEntrda and VliEntrda are separate float columns, so any arithmetic relation among them is
    ''' kept by the code that writes them, not by this declaration.
    ''' </summary>
    Private Function VerificarTabelaEntradas(ByVal TipoBD As String) As Resultado
        Dim ChavesEntradas As New List(Of Campos)()
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "UltEntrda", .IsNull = False, .TipoCampo = "int", .ChavePrimaria = True, .Tamanho = 0})
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "CodArmaze", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 4})
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "CodEntrda", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 25})
        ' CodTipMov is limited to three characters and CodArmaze to four; longer values will not
        ' fit the declared widths.
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "CodTipMov", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 3})
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "DocEntrda", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 20})
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "CodRef01_", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 20})
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "CodRef02_", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 20})
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "DatEntrda", .IsNull = True, .TipoCampo = "datetime", .ChavePrimaria = False, .Tamanho = 0})
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "DscEntrda", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 250})
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "CodForNcd", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 10})
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "VlrEntrda", .IsNull = True, .TipoCampo = "float", .ChavePrimaria = False, .Tamanho = 0})
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "IvaEntrda", .IsNull = True, .TipoCampo = "float", .ChavePrimaria = False, .Tamanho = 0})
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "VliEntrda", .IsNull = True, .TipoCampo = "float", .ChavePrimaria = False, .Tamanho = 0})
        ' FlgCnsLid is a nullable bit, so a row can hold true, false or no value.
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "FlgCnsLid", .IsNull = True, .TipoCampo = "bit", .ChavePrimaria = False, .Tamanho = 0})
        ' UltRqcEnc here is a single nullable int per entry. EntradasEnc declares UltEntrda and
        ' UltRqcEnc as a two-column key, which allows several UltRqcEnc values for one UltEntrda
        ' in that table.
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "UltRqcEnc", .IsNull = True, .TipoCampo = "int", .ChavePrimaria = False, .Tamanho = 0})
        ChavesEntradas.Add(New Campos() With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 15})
        Return VerificarTabela(TipoBD, "Entradas", ChavesEntradas)
    End Function

    Private Function VerificarTabelaEntradasEnc(ByVal TipoBD As String) As Resultado
        Dim ChavesEntradasEnc As New List(Of Campos)()
        ' Both columns are non-null keys, so EntradasEnc holds only the key pair and no other
        ' data. For example, the rows (10, 3) and (10, 4) can coexist, but a second (10, 3)
        ' cannot.
        ChavesEntradasEnc.Add(New Campos() With {.NomeCampo = "UltEntrda", .IsNull = False, .TipoCampo = "int", .ChavePrimaria = True, .Tamanho = 0})
        ChavesEntradasEnc.Add(New Campos() With {.NomeCampo = "UltRqcEnc", .IsNull = False, .TipoCampo = "int", .ChavePrimaria = True, .Tamanho = 0})
        Return VerificarTabela(TipoBD, "EntradasEnc", ChavesEntradasEnc)
    End Function

    ''' <summary>
    ''' Especialidade has no key and only nullable columns. CodDepto_ and CodEspCld are both
    ''' 20-character codes.
    ''' </summary>
    Private Function VerificarTabelaEspecialidade(ByVal TipoBD As String) As Resultado
        Dim ChavesEspecialidade As New List(Of Campos)()
        ChavesEspecialidade.Add(New Campos() With {.NomeCampo = "CodDepto_", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 20})
        ChavesEspecialidade.Add(New Campos() With {.NomeCampo = "CodEspCld", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 20})
        ChavesEspecialidade.Add(New Campos() With {.NomeCampo = "DscEspCld", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesEspecialidade.Add(New Campos() With {.NomeCampo = "CstEspCld", .IsNull = True, .TipoCampo = "float", .ChavePrimaria = False, .Tamanho = 0})
        ChavesEspecialidade.Add(New Campos() With {.NomeCampo = "DspEspCld", .IsNull = True, .TipoCampo = "float", .ChavePrimaria = False, .Tamanho = 0})
        ' ImpEspCld is the only smallint in this file; the other numeric columns of Especialidade
        ' are float.
        ChavesEspecialidade.Add(New Campos() With {.NomeCampo = "ImpEspCld", .IsNull = True, .TipoCampo = "smallint", .ChavePrimaria = False, .Tamanho = 0})
        ChavesEspecialidade.Add(New Campos() With {.NomeCampo = "PrcEspCld", .IsNull = True, .TipoCampo = "float", .ChavePrimaria = False, .Tamanho = 0})
        Return VerificarTabela(TipoBD, "Especialidade", ChavesEspecialidade)
    End Function

    ''' <summary>
    ''' Eventos has three nullable columns and no key. CrdEvento is a bit, and DscEvento allows up
    ''' to 90 characters.
    ''' </summary>
    Private Function VerificarTabelaEventos(ByVal TipoBD As String) As Resultado
        Dim ChavesEventos As New List(Of Campos)()
        ChavesEventos.Add(New Campos() With {.NomeCampo = "CodEvento", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 5})
        ChavesEventos.Add(New Campos() With {.NomeCampo = "DscEvento", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 90})
        ChavesEventos.Add(New Campos() With {.NomeCampo = "CrdEvento", .IsNull = True, .TipoCampo = "bit", .ChavePrimaria = False, .Tamanho = 0})
        Return VerificarTabela(TipoBD, "Eventos", ChavesEventos)
    End Function

    ''' <summary>
    ''' Factores has only two columns, the three-character CodFactor and the float PctFactor, and
    ''' neither is a key.
    ''' </summary>
    Private Function VerificarTabelaFactores(ByVal TipoBD As String) As Resultado
        Dim ChavesFactores As New List(Of Campos)()
        ChavesFactores.Add(New Campos() With {.NomeCampo = "CodFactor", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 3})
        ChavesFactores.Add(New Campos() With {.NomeCampo = "PctFactor", .IsNull = True, .TipoCampo = "float", .ChavePrimaria = False, .Tamanho = 0})
        Return VerificarTabela(TipoBD, "Factores", ChavesFactores)
    End Function

    ''' <summary>
    ''' Familia is keyed on the non-null CodFmlObj, nvarchar 15, followed by one untagged
    ''' description and twenty suffixed descriptions.
    ''' </summary>
    Private Function VerificarTabelaFamilia(ByVal TipoBD As String) As Resultado
        Dim ChavesFamilia As New List(Of Campos)()
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "CodFmlObj", .IsNull = False, .TipoCampo = "nvarchar", .ChavePrimaria = True, .Tamanho = 15})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObj", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ' The suffixes here are the same as those on DscConta in Conta, but these columns allow 30
        ' characters where Conta allows 50.
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjBA", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjBR", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjCN", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjCZ", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjDE", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjEN", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjES", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjFR", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjHR", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjHU", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjIT", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjNL", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjNO", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjPL", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjRO", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjRU", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjSA", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjSR", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjTH", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFamilia.Add(New Campos() With {.NomeCampo = "DscFmlObjVN", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        Return VerificarTabela(TipoBD, "Familia", ChavesFamilia)
    End Function

    ''' <summary>
    ''' UltDiaFer is an int like the Ult key columns of other tables, but here it is nullable and
    ''' not flagged as a key, so Feriados is declared without a primary key.
    ''' </summary>
    Private Function VerificarTabelaFeriados(ByVal TipoBD As String) As Resultado
        Dim ChavesFeriados As New List(Of Campos)()
        ChavesFeriados.Add(New Campos() With {.NomeCampo = "UltDiaFer", .IsNull = True, .TipoCampo = "int", .ChavePrimaria = False, .Tamanho = 0})
        ChavesFeriados.Add(New Campos() With {.NomeCampo = "DatDiaFer", .IsNull = True, .TipoCampo = "datetime", .ChavePrimaria = False, .Tamanho = 0})
        ' DscDiaFer allows up to 100 characters, and DatDiaFer is a nullable datetime.
        ChavesFeriados.Add(New Campos() With {.NomeCampo = "DscDiaFer", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 100})
        Return VerificarTabela(TipoBD, "Feriados", ChavesFeriados)
    End Function

    ''' <summary>
    ''' FerrBiblio, FerrFicha and FerrOT each declare UltAptPrv as their only key and reuse the
    ''' local name ChavesFerramentaApartir. Each method creates its own list, so the three
    ''' declarations share no instance.
    ''' </summary>
    Private Function VerificarTabelaFerrBiblio(ByVal TipoBD As String) As Resultado
        Dim ChavesFerramentaApartir As New List(Of Campos)()
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "UltAptPrv", .IsNull = False, .TipoCampo = "int", .ChavePrimaria = True, .Tamanho = 0})
        ' UltPlnMan appears only in FerrBiblio; FerrFicha and FerrOT carry UltAptFic and UltAptTrf
        ' in its place.
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "UltPlnMan", .IsNull = True, .TipoCampo = "int", .ChavePrimaria = False, .Tamanho = 0})
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "CodTipObj", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 5})
        ' QtdFermta is float in all three Ferr tables, so fractional quantities can be stored.
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "QtdFermta", .IsNull = True, .TipoCampo = "float", .ChavePrimaria = False, .Tamanho = 0})
        Return VerificarTabela(TipoBD, "FerrBiblio", ChavesFerramentaApartir)
    End Function

    ''' <summary>
    ''' FerrFicha is FerrBiblio with UltPlnMan replaced by UltAptFic and UltAptTrf. CodTipObj and
    ''' QtdFermta keep the same type and size.
    ''' </summary>
    Private Function VerificarTabelaFerrFicha(ByVal TipoBD As String) As Resultado
        Dim ChavesFerramentaApartir As New List(Of Campos)()
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "UltAptPrv", .IsNull = False, .TipoCampo = "int", .ChavePrimaria = True, .Tamanho = 0})
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "UltAptFic", .IsNull = True, .TipoCampo = "int", .ChavePrimaria = False, .Tamanho = 0})
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "UltAptTrf", .IsNull = True, .TipoCampo = "int", .ChavePrimaria = False, .Tamanho = 0})
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "CodTipObj", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 5})
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "QtdFermta", .IsNull = True, .TipoCampo = "float", .ChavePrimaria = False, .Tamanho = 0})
        Return VerificarTabela(TipoBD, "FerrFicha", ChavesFerramentaApartir)
    End Function

    ''' <summary>
    ''' FerrOT has every column of FerrFicha, plus CodOrdClb, CodTipFer, DatFermta, CodObjeto and
    ''' CodFunCnr, all nullable. The key stays UltAptPrv alone.
    ''' </summary>
    Private Function VerificarTabelaFerrOT(ByVal TipoBD As String) As Resultado
        Dim ChavesFerramentaApartir As New List(Of Campos)()
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "UltAptPrv", .IsNull = False, .TipoCampo = "int", .ChavePrimaria = True, .Tamanho = 0})
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "CodOrdClb", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 12})
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "UltAptFic", .IsNull = True, .TipoCampo = "int", .ChavePrimaria = False, .Tamanho = 0})
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "UltAptTrf", .IsNull = True, .TipoCampo = "int", .ChavePrimaria = False, .Tamanho = 0})
        ' CodTipFer is limited to a single character, and CodOrdClb to twelve.
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "CodTipFer", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 1})
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "CodTipObj", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 5})
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "QtdFermta", .IsNull = True, .TipoCampo = "float", .ChavePrimaria = False, .Tamanho = 0})
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "DatFermta", .IsNull = True, .TipoCampo = "datetime", .ChavePrimaria = False, .Tamanho = 0})
        ' CodObjeto and CodFunCnr reuse the widths 30 and 15 they have in ContratosObj, DocsAuto,
        ' ClienteFunc and Entradas, so values copied between these tables fit without truncation.
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 30})
        ChavesFerramentaApartir.Add(New Campos() With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .ChavePrimaria = False, .Tamanho = 15})
        Return VerificarTabela(TipoBD, "FerrOT", ChavesFerramentaApartir)
    End Function

#End Region

End Class
