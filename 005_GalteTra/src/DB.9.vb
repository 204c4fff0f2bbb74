' Describes the expected columns of seven tables as lists of Campos and hands each list to
' VerificarTabela together with the table name and the caller's TipoBD. Each private function
' builds a fresh list, fills it in a fixed order, and returns VerificarTabela's Resultado
' unchanged, so none of them reads the database itself or keeps state between calls. Across every
' list, nvarchar columns carry a positive length or -1, all other types carry 0, and only the
' columns marked as primary key are declared non-nullable.
Imports System.Data.SqlClient
Imports GalteTra.Util


Partial Public Class DB 'Verificar tabelas
    ''' <summary>
    ''' TipoBD is not read here; it is only forwarded to VerificarTabela, so any behaviour that
    ''' depends on it lives there.
    ''' </summary>
    Private Function VerificarTabelaFichas(TipoBD As String) As Resultado

        ' A new list is built on every call, so the descriptions of one table never leak into
        ' another table's check.
        Dim Campos As New List(Of Campos)

        ' UltAptFic is the only key and the only non-nullable column in this table; AutoIncrement
        ' is not set here, unlike the key of the Fmea table below.
        Campos.Add(New Campos With {.NomeCampo = "UltAptFic", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodFicha_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        ' Tamanho -1 marks the long text columns; every nvarchar column with a real limit, such as
        ' CodFicha_ at 10, uses a positive number instead, and non-text types use 0.
        Campos.Add(New Campos With {.NomeCampo = "DscFicha_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' DscFichaBA through DscFichaVN repeat DscFicha_ once for each of 20 suffixes; the same
        ' suffix set, in the same order, is used for TxtTarefa here and CodCarCen in FTCencusto,
        ' so a new suffix has to be added to all three groups.
        Campos.Add(New Campos With {.NomeCampo = "DscFichaBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "DscFichaVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' Numeric, bit and datetime columns always pass Tamanho 0 in this file, since these types
        ' take no length.
        Campos.Add(New Campos With {.NomeCampo = "Tempo_Fic", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "PrdFicha_", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroPrdFic", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroPrdReg", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' TxtFicha_ has no suffixed copies, unlike DscFicha_ and TxtTarefa.
        Campos.Add(New Campos With {.NomeCampo = "TxtFicha_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' The base TxtTarefa column has no trailing underscore, while the base description column
        ' is DscFicha_; the suffixed names are built on these two bases as written.
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefa", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtTarefaVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' CodObjeto is the widest fixed-length code in this table at 30 characters, and CodTipTrb
        ' the narrowest at 3.
        Campos.Add(New Campos With {.NomeCampo = "CodObjeto", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodTipTrb", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroHH_Fic", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CstTotFic", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' CodFicPrx uses the same length of 10 as CodFicha_, so a value copied from one into the
        ' other fits.
        Campos.Add(New Campos With {.NomeCampo = "CodFicPrx", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        ' CodPlnMan (nvarchar 15) and NroPlnMan (smallint) are declared with the same types and
        ' sizes in the Fmea table; changing one side without the other makes the two tables
        ' disagree.
        Campos.Add(New Campos With {.NomeCampo = "CodPlnMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgPlnMan", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroPlnMan", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgActivo is a nullable bit, declared the same way in Fichas, Fmea and Forneced.
        Campos.Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' The table name must match the actual table exactly; the list is passed in the order the
        ' columns were added above.
        Return Me.VerificarTabela(TipoBD, "Fichas", Campos)

    End Function
    ''' <summary>
    ''' Describes the Fmea table: an auto-incremented key followed by the object-type, origin,
    ''' symptom and cause codes, plan references and the time, hours and cost figures.
    ''' </summary>
    Private Function VerificarTabelaFmea(TipoBD As String) As Resultado

        Dim Campos As New List(Of Campos)

        ' This is the only column in the file with AutoIncrement set; the other key columns leave
        ' it at its default.
        Campos.Add(New Campos With {.NomeCampo = "UltAptFma", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' CodTipObj, UltAptOrg and CodSintom reappear with the same types and lengths in Fmea01,
        ' and together with CodCausa_ in Fmea02.
        Campos.Add(New Campos With {.NomeCampo = "CodTipObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltAptOrg", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodSintom", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCausa_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        ' NroPlnMan and CodPlnMan mirror the same pair in Fichas, keeping both tables' plan
        ' references the same type and size.
        Campos.Add(New Campos With {.NomeCampo = "NroPlnMan", .IsNull = True, .TipoCampo = "smallint", .Tamanho = 0, .ChavePrimaria = False})
        ' CodTipPrp holds a single character, the smallest nvarchar length in this table.
        Campos.Add(New Campos With {.NomeCampo = "CodTipPrp", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodPlnMan", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' TdmPlnFma, NroHH_Fma and CstTotFma are float, the same type Fichas uses for Tempo_Fic,
        ' NroHH_Fic and CstTotFic.
        Campos.Add(New Campos With {.NomeCampo = "TdmPlnFma", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TxtPlnFma", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroHH_Fma", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CstTotFma", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        ' As with the other tables, the Resultado from VerificarTabela is the method's result with
        ' nothing added.
        Return Me.VerificarTabela(TipoBD, "Fmea", Campos)

    End Function
    ''' <summary>
    ''' Fmea01 declares no primary key, so no column here sets ChavePrimaria to True or IsNull to
    ''' False.
    ''' </summary>
    Private Function VerificarTabelaFmea01(TipoBD As String) As Resultado

        Dim Campos As New List(Of Campos)

        ' These three columns copy the first three non-key columns of Fmea, in the same order and
        ' with the same sizes.
        Campos.Add(New Campos With {.NomeCampo = "CodTipObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltAptOrg", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodSintom", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})

        Return Me.VerificarTabela(TipoBD, "Fmea01", Campos)

    End Function
    ''' <summary>
    ''' Fmea02 also has no key; it is Fmea01's column set with CodCausa_ appended.
    ''' </summary>
    Private Function VerificarTabelaFmea02(TipoBD As String) As Resultado

        Dim Campos As New List(Of Campos)

        ' The first three entries must stay identical to Fmea01 and Fmea, or the tables stop
        ' matching on these codes.
        Campos.Add(New Campos With {.NomeCampo = "CodTipObj", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltAptOrg", .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodSintom", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})
        ' CodCausa_ keeps the length of 5 it has in Fmea.
        Campos.Add(New Campos With {.NomeCampo = "CodCausa_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = False})

        Return Me.VerificarTabela(TipoBD, "Fmea02", Campos)

    End Function
    ''' <summary>
    ''' Describes the Forneced table: a numeric key, identification and contact data, two extra
    ''' contact blocks, purchase dates and totals, and the cost-centre and payment codes.
    ''' </summary>
    Private Function VerificarTabelaForneced(TipoBD As String) As Resultado

        Dim Campos As New List(Of Campos)

        ' UltCodEnt is the non-nullable int key; like Fichas, it does not set AutoIncrement.
        Campos.Add(New Campos With {.NomeCampo = "UltCodEnt", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodForncd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodTipEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NomCmlFcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NomFtsFcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NroCtbFcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' Every phone-type column in this table (TelForNcd, FaxForNcd, TelCttEnt, TmvCttEnt,
        ' TeleleFcd and the Tel/Tmv columns of both numbered blocks) uses the same length of 17.
        Campos.Add(New Campos With {.NomeCampo = "TelForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 17, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FaxForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 17, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "Email_fcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "EndForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodPstFcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "LclForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CidForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "PasForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "WebUrlFcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        ' CodSector allows 100 characters, far more than the other code columns in this table.
        Campos.Add(New Campos With {.NomeCampo = "CodSector", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "NomCttEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FunCttEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TelCttEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 17, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TmvCttEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 17, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "EmlCttEnt", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        ' ObsForNcd is the only free-text column with Tamanho -1 before ImpTipInd.
        Campos.Add(New Campos With {.NomeCampo = "ObsForNcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' UltCmpArt and UltCmpSrv are datetime columns paired with the float totals CnsAcmArt and
        ' CnsAcmSrv below.
        Campos.Add(New Campos With {.NomeCampo = "UltCmpArt", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "UltCmpSrv", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CnsAcmArt", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CnsAcmSrv", .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TeleleFcd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 17, .ChavePrimaria = False})
        ' The 01 and 02 blocks each hold a contact name, two phone columns and an e-mail, and both
        ' use the same lengths (30, 17, 17, 40), so a change to one block should be repeated in
        ' the other.
        Campos.Add(New Campos With {.NomeCampo = "CttFcd01_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TelFcd01_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 17, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TmvFcd01_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 17, .ChavePrimaria = False})
        ' The block e-mail columns allow 40 characters, while Email_fcd and EmlCttEnt allow 100.
        Campos.Add(New Campos With {.NomeCampo = "EmlFcd01_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CttFcd02_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TelFcd02_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 17, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "TmvFcd02_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 17, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "EmlFcd02_", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 40, .ChavePrimaria = False})
        ' ImpTipInd is declared as unbounded nvarchar, unlike the short code columns that follow.
        Campos.Add(New Campos With {.NomeCampo = "ImpTipInd", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        ' CodCenCst allows 20 characters.
        Campos.Add(New Campos With {.NomeCampo = "CodCenCst", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCndPag", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "FlgActivo", .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})

        ' The list passed here has 39 entries, the key included.
        Return Me.VerificarTabela(TipoBD, "Forneced", Campos)

    End Function
    ''' <summary>
    ''' Describes FTCencusto: an int key followed by CodCarCen and its 20 suffixed copies, all
    ''' nullable nvarchar of length 50.
    ''' </summary>
    Private Function VerificarTabelaFTCencusto(TipoBD As String) As Resultado

        Dim Campos As New List(Of Campos)

        ' UltCarCen is the key and the only non-nullable column in this table.
        Campos.Add(New Campos With {.NomeCampo = "UltCarCen", .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCen", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' The suffix order here matches DscFicha and TxtTarefa in Fichas; every suffixed copy
        ' shares the base column's length of 50.
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenBA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenBR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenCN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenCZ", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenDE", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenEN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenES", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenFR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenHR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenHU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenIT", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenNL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenNO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenPL", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenRO", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenRU", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenSA", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenSR", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenTH", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "CodCarCenVN", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})

        ' The table name passed is "FTCencusto", which differs from the method name only in letter
        ' case.
        Return Me.VerificarTabela(TipoBD, "FTCencusto", Campos)

    End Function
    ''' <summary>
    ''' Describes FuncHist: three nullable columns with no primary key, so no entry sets
    ''' ChavePrimaria or IsNull to False.
    ''' </summary>
    Private Function VerificarTabelaFuncHist(TipoBD As String) As Resultado

        Dim Campos As New List(Of Campos)

        ' CodFunCnr allows 15 characters, the same length as CodPlnMan elsewhere in this file.
        Campos.Add(New Campos With {.NomeCampo = "CodFunCnr", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' DatSnhUsr is the only datetime column here, stored next to the 255-character SnhUser__
        ' value.
        Campos.Add(New Campos With {.NomeCampo = "DatSnhUsr", .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        Campos.Add(New Campos With {.NomeCampo = "SnhUser__", .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 255, .ChavePrimaria = False})

        ' The list passed here has three entries, the smallest together with Fmea01, and its
        ' Resultado is returned as VerificarTabela gives it.
        Return Me.VerificarTabela(TipoBD, "FuncHist", Campos)

    End Function

End Class
