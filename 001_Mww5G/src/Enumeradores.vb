''' <summary>
''' Named values that the forms use in place of plain numbers: the OT grouping modes stored in
''' Properties.OTModoAgrupar, the language numbers of Properties.Idioma, document kinds, and the
''' icon and tab positions of single forms.
''' </summary>
Public Class Enumeradores

    ''' <summary>The grouping modes of the work-order list, as Principal's grouping menu items store them.</summary>
    Public Enum OTAgrupamento As Integer
        Nenhum = 0
        Objeto = 1
        Sistema = 2
        CenCusto = 3
        Cliente = 4
        TipTrab = 5
        Especialidade = 6
        Fornecedor = 7
        Responsavel = 8
        TrabPendente = 9
        Localizacao = 10
        Estado = 11
    End Enum

End Class

''' <summary>
''' The language numbers of Properties.Idioma (IdiomaApp.CodIdiomas), named by the suffix of the
''' text columns; TXTPT (2) is the base column without a suffix.
''' </summary>
Public Enum IdiomasExtraPT As Integer
    TXTEN = 0
    TXTES = 1
    TXTPT = 2
    TXTRO = 3
    TXTFR = 4
    TXTBR = 5
    TXTRU = 6
    TXTVN = 7
    TXTIT = 8
    TXTCZ = 9
    TXTPL = 10
    TXTNO = 11
    TXTTH = 12
    TXTDE = 13
    TXTCN = 14
    TXTSA = 15
    TXTNL = 16
    TXTHU = 17
    TXTHR = 18
    TXTBA = 19
    TXTSR = 20
End Enum

''' <summary>Document kinds as Parametros.TipoDocumento.TipoDocumento holds them (CodTipDoc).</summary>
Public Enum TiposDocumento As Integer
    Orcamento = 0
End Enum

''' <summary>Icon positions in the main window's list images (ImageList keys "29", "33", "34").</summary>
Public Class ListViewIcons
    Public Enum Small As Integer
        ItemSaidaArmazem = 29
        ItemAbastecer = 33
        ItemAbastecimento = 34
    End Enum
End Class

Partial Public Class ApagarRegisto
    ''' <summary>
    ''' Icon positions in the lists of this form: the movement kinds (as in MovArtigo and
    ''' ConsolidarArtigo) and the object states of ImageList7.
    ''' </summary>
    Private Enum Icones As Integer
        Entrada = 0
        Saída = 1
        Transferências = 2
        Inventário = 3
        Movimentos = 4
        Chave = 9
        Objecto = 10
        Designação = 11
        Manutenção_Chave = 44
        Manutenção_Objecto = 45
    End Enum
End Class

Partial Public Class RegObjectoMulti
    ''' <summary>The pages of TBObjetoMulti, in the designer's order.</summary>
    Private Enum Tabs As Integer
        Multi = 0
        Geral = 1
        Contrato = 2
    End Enum
End Class

''' <summary>OTParam.DataEmissao: the date an issued work order starts from (0 the programmed date, 1 the moment of issue).</summary>
Public Enum EnumDataEmissao As Integer
    DataProgramada = 0
End Enum

''' <summary>Properties.OTModoAgrupar value of a work-order list shown without groups.</summary>
Public Enum ListViewGroupMode As Integer
    DoNotGroup = 0
End Enum
