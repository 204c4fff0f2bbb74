''' <summary>
''' Import settings for automatic document import. The properties are plain auto-properties with no
''' checks between them, so any combination can be set, including a sub-option turned on while its
''' group switch is off.
''' </summary>
Public Class ImpParamAuto
    ''' <summary>
    ''' Integer with no range check; any value a caller assigns is kept as given.
    ''' </summary>
    Property Analise As Integer
    Property E_CM As Boolean ', 'CODGRP' as E_CM, from PRO006A '
    Property E_CMP As Boolean    'Produtos ?                                    
    Property E_CMCD As Boolean    'Colocar Conta Débito
    Property E_CMC As Boolean    'Colocar Movimentação do Conta Débito??
    Property E_CPI As Boolean    'Com Produto Incorporado?
    Property E_CLM As Boolean    'Colocar Licitação do Movimento
    Property E_CSE As Boolean    'Colocar SecretarIA ESPECÍFICA NO PPA?


    Property T_NOT As Boolean ', NotaFiscal, notfis.num_nota
    Property T_NOTP As Boolean    'Colocar Produtos na NF?
    Property T_NOTCD As Boolean    'Colocar Conta Débito
    Property T_NAV As Boolean ' "Alterar Valor do documento de ||X|| para ||X|| ?"

    Property T_NOTR As Boolean ', UsoProduto
    Property T_NOTRP As Boolean    'Colocar Produtos?
    Property T_NOTRN As Boolean    'Colocar Nota
    Property T_NOTRC As Boolean    'Alterar Conta do Uso?

    Property T_NPT As Boolean ',  'Com ou Sem Produtos
    Property T_NPA As Boolean    'Alterar valor da nota?
    Property T_NPR As Boolean    'Retira produtos ?

    Property T_RF As Boolean ', "FORNECEDOR" as T_RF, From ordpag

    Property T_TRQ As Boolean ', 'Requisição de Material'
    Property T_TF As Boolean    'Fatura da Requisição?
    Property T_TIA As Boolean    'Independe da Analis para Pegar o Estoque
    Property T_TIM As Boolean    'Licitação pode Mudar MovimentoControle ?
    Property T_TDE As Boolean    'Devolução?
    Property T_PDI As Boolean    'Pode Devolver a mais que Entrou?
    Property T_TDM As Boolean    'Requisição de Material'
    Property T_TDMT As Boolean    'Documento tem que Ter uma relação ?
    Property T_TDR As Boolean    'Documento de Requisição?
    Property T_TDRT As Boolean    'Documento de Requisição Tem que ter, Pode só Exibir pode Deixar Sem

    Property O_HHT As Boolean ', 'Data de Ref para Nota se Parcela'
    Property O_HHMP As Boolean    'Usa Produto ?
    Property O_HHMN As Boolean    'Usa Nota?
    Property O_HHMC As Boolean    'Usa Alterar Conta

    Public Sub New()
        ' Analise is the only setting that does not start at zero or False. A fresh instance
        ' therefore carries Analise = 1 with every switch off, so callers that only toggle flags
        ' still get that value.
        Me.Analise = 1

        ' Boolean properties already start as False in Visual Basic; these assignments spell out
        ' each default next to its meaning.
        Me.E_CM = False
        Me.E_CMP = False    'Produtos ?
        Me.E_CMCD = False    'Colocar Conta Débito
        Me.E_CMC = False    'Colocar Movimentação do Conta Débito??
        Me.E_CPI = False    'Com Produto Incorporado?
        Me.E_CLM = False    'Colocar Licitação do Movimento
        Me.E_CSE = False    'Colocar SecretarIA ESPECÍFICA NO PPA?

        Me.T_NOT = False    ', NotaFiscal
        Me.T_NOTP = False    'Colocar Produtos na NF?
        Me.T_NOTCD = False    'Colocar Conta Débito
        Me.T_NAV = False

        Me.T_NOTR = False    ', UsoProduto
        Me.T_NOTRP = False    'Colocar Produtos?
        Me.T_NOTRN = False    'Colocar Nota
        Me.T_NOTRC = False    'Alterar Conta do Uso?

        Me.T_NPT = False    ',  'Com ou Sem Produtos
        Me.T_NPA = False    'Alterar valor da nota?
        Me.T_NPR = False    'Retira produtos ?

        Me.T_RF = False    ',  Fornecedor

        Me.T_TRQ = False
        Me.T_TF = False    'Fatura da Requisição?
        Me.T_TIA = False    'Independe da Analis para Pegar o Estoque
        Me.T_TIM = False    'Licitação pode Mudar MovimentoControle ?
        Me.T_TDE = False    'Devolução?
        Me.T_PDI = False    'Pode Devolver a mais que Entrou?
        Me.T_TDM = False    'Requisição de Material'
        Me.T_TDMT = False    'Documento tem que Ter uma relação ?
        Me.T_TDR = False    'Documento de Requisição?
        Me.T_TDRT = False    'Documento de Requisição Tem que ter, Pode só Exibir pode Deixar Sem

        Me.O_HHT = False    ', 'Data de Ref para Nota se Parcela'
        Me.O_HHMP = False    'Usa Produto ?
        Me.O_HHMN = False    'Usa Nota?
        Me.O_HHMC = False    'Usa Alterar Conta
    End Sub

End Class
