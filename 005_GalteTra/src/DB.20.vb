' Declares the expected column layout of ten tables, from TiposReq to WebOt, each in its own
' private function. Each function fills a fresh List(Of Campos) and hands it, with the table name
' and the TipoBD string, to VerificarTabela, returning that call's Resultado unchanged. Every list
' starts with the table's single primary-key column, marked non-null, followed by the other
' columns in the order they are added. The functions share no state of their own. Tamanho is
' positive on nvarchar columns, 0 on every int, bit, float and datetime column, and -1 on exactly
' three columns: ImpTipInd, ExecutSig and AprovaSig.
Partial Public Class DB

    ''' <summary>
    ''' TipoBD is never read here; it only passes through to VerificarTabela with the literal table
    ''' name, so the same column list is used whatever the caller supplies. The result comes back by
    ''' assigning to the function name, which VB returns at End Function, and every function below
    ''' ends the same way.
    ''' </summary>
    Private Function VerificarTabelaTiposReq(ByVal TipoBD As String) As Resultado
        ' A new list is built on each call, so entries added here never reach another table's
        ' definition. The two entries make a two-column table keyed on a 3-character code.
        Dim ColecaCamposTiposReq As New List(Of Campos)
        '######################################################################################
        'Campos(TiposReq)
        ColecaCamposTiposReq.Add(
            New Campos With {
            .NomeCampo = "CodTipRqc",
            .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = True})
        ' The description is nullable, so a row needs only its key. Unlike TiposTrbPdr and
        ' TipTrabalho, this table has no suffixed copies of its description.
        ColecaCamposTiposReq.Add(
            New Campos With {
            .NomeCampo = "DscTipRqc",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        '######################################################################################
        VerificarTabelaTiposReq = VerificarTabela(TipoBD, "TiposReq", ColecaCamposTiposReq)
    End Function
    ''' <summary>
    ''' Builds 22 column descriptors for TiposTrbPdr and passes them to VerificarTabela. They are
    ''' the key CodTipPrd, the base description DscTipPrd, and twenty copies of that description
    ''' suffixed BA through VN, each nvarchar(30) and nullable.
    ''' </summary>
    Private Function VerificarTabelaTiposTrbPdr(ByVal TipoBD As String) As Resultado
        ' The key CodTipPrd, added first, is 5 characters wide, wider than the 3-character keys of
        ' TiposReq and TipTrabalho.
        Dim ColecaCamposTiposTrbPdr As New List(Of Campos)
        '######################################################################################
        'Campos(TiposTrbPdr)
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "CodTipPrd",
            .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 5, .ChavePrimaria = True})
        ' The base description and each suffixed copy share the same width of 30 and the same
        ' nullability. A further suffix would be one more block of identical shape with only the
        ' name changed.
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrd",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' The twenty suffixed copies follow alphabetical suffix order, BA, BR, CN and so on to VN.
        ' TipTrabalho and TrabPendente use the same sequence, so the three lists line up entry for
        ' entry.
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdBA",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdBR",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdCN",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdCZ",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdDE",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdEN",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdES",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdFR",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdHR",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdHU",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdIT",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdNL",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdNO",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdPL",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdRO",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdRU",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdSA",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdSR",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdTH",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' This is the last suffixed copy. The count for the table is 1 key + 1 base description +
        ' 20 copies = 22 entries.
        ColecaCamposTiposTrbPdr.Add(
            New Campos With {
            .NomeCampo = "DscTipPrdVN",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        '######################################################################################
        VerificarTabelaTiposTrbPdr = VerificarTabela(TipoBD, "TiposTrbPdr", ColecaCamposTiposTrbPdr)
    End Function
    ''' <summary>
    ''' Builds 26 descriptors for TipTrabalho. The first 22 have the same shape as TiposTrbPdr: a
    ''' key (CodTipTrb, 3 characters here), a base description, and twenty copies suffixed BA to VN.
    ''' Four extra columns follow that neither other suffixed table has.
    ''' </summary>
    Private Function VerificarTabelaTipTrabalho(ByVal TipoBD As String) As Resultado
        ' Like every list in this file, it is created empty and filled only by the Add calls that
        ' follow. Its first entry, CodTipTrb, is the non-null 3-character key.
        Dim ColecaCamposTipTrabalho As New List(Of Campos)
        '######################################################################################
        'Campos(TipTrabalho)
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "CodTipTrb",
            .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = True})
        ' DscTipTrb and its twenty copies are nvarchar(30) and nullable, the same width as the
        ' descriptions in TiposTrbPdr.
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrb",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbBA",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbBR",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbCN",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbCZ",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbDE",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbEN",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbES",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbFR",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbHR",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbHU",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbIT",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbNL",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbNO",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbPL",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbRO",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbRU",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbSA",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbSR",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbTH",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "DscTipTrbVN",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' CodTipMan is a nullable 3-character nvarchar. That matches the width of this table's own
        ' key and of TiposReq's key, and a row can exist with it empty.
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "CodTipMan",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        ' Both bit flags use Tamanho 0, as every bit, int, float and datetime column in this file
        ' does. Both are nullable, so a stored row may hold neither True nor False.
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "FlgPlando",
            .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "FlgSistem",
            .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' ImpTipInd is the only nvarchar column in this file with Tamanho -1 instead of a positive
        ' width. It is nullable, like every non-key column of this table.
        ColecaCamposTipTrabalho.Add(
            New Campos With {
            .NomeCampo = "ImpTipInd",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = -1, .ChavePrimaria = False})
        '######################################################################################
        VerificarTabelaTipTrabalho = VerificarTabela(TipoBD, "TipTrabalho", ColecaCamposTipTrabalho)
    End Function
    ''' <summary>
    ''' Builds 22 descriptors for TrabPendente in the same shape as TiposTrbPdr: a key, a base text
    ''' MotTrbPnd, and twenty suffixed copies BA to VN. Here the key is an int and the texts are 150
    ''' characters wide.
    ''' </summary>
    Private Function VerificarTabelaTrabPendente(ByVal TipoBD As String) As Resultado
        ' UltTrbPnd, added first, is an int key with AutoIncrement set. It is one of four such
        ' keys in this file, alongside TrabPendenteLog.Id, WebOpcoes.IdOpcoes_ and
        ' WebOt.IdWebOt__.
        Dim ColecaCamposTrabPendente As New List(Of Campos)
        '######################################################################################
        'Campos(TrabPendente)
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "UltTrbPnd",
            .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' MotTrbPnd and each suffixed copy are nvarchar(150), five times the 30-character
        ' descriptions of the two preceding tables. All of them are nullable.
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPnd",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndBA",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndBR",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndCN",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndCZ",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndDE",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndEN",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndES",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndFR",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndHR",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndHU",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndIT",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndNL",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndNO",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndPL",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndRO",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndRU",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndSA",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndSR",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndTH",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        ' This is the final suffixed copy. The count for the table is 1 key + 1 base text + 20
        ' copies = 22 entries.
        ColecaCamposTrabPendente.Add(
            New Campos With {
            .NomeCampo = "MotTrbPndVN",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 150, .ChavePrimaria = False})
        '######################################################################################
        VerificarTabelaTrabPendente = VerificarTabela(TipoBD, "TrabPendente", ColecaCamposTrabPendente)
    End Function
    ''' <summary>
    ''' Builds seven descriptors for TrabPendenteLog, keyed on an auto-increment int Id. Unlike most
    ''' tables here, three non-key columns are declared non-null: NroPedTrb, CodOrdClb and
    ''' CodFunCnr. A row therefore needs those three values as well as its key.
    ''' </summary>
    Private Function VerificarTabelaTrabPendenteLog(ByVal TipoBD As String) As Resultado
        ' The list starts empty, and Id is added first so that the key leads the list, as in every
        ' function here.
        Dim ColecaCamposTrabPendenteLog As New List(Of Campos)
        '######################################################################################
        'Campos(TrabPendenteLog)
        ColecaCamposTrabPendenteLog.Add(
            New Campos With {
            .NomeCampo = "Id",
            .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' NroPedTrb is a non-null nvarchar(7), so every row must carry a value of up to 7
        ' characters.
        ColecaCamposTrabPendenteLog.Add(
            New Campos With {
            .NomeCampo = "NroPedTrb",
            .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 7, .ChavePrimaria = False})
        ' CodOrdClb is a non-null nvarchar(12), with the same name, width and nullability as the
        ' CodOrdClb column of WebOt.
        ColecaCamposTrabPendenteLog.Add(
            New Campos With {
            .NomeCampo = "CodOrdClb",
            .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        ' UltTrbPnd here is a plain nullable int, neither a key nor auto-incremented. It shares
        ' its name and int type with TrabPendente's key column.
        ColecaCamposTrabPendenteLog.Add(
            New Campos With {
            .NomeCampo = "UltTrbPnd",
            .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' ModUltTrbPnd is also a nullable int with Tamanho 0, so rows may leave it empty.
        ColecaCamposTrabPendenteLog.Add(
            New Campos With {
            .NomeCampo = "ModUltTrbPnd",
            .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' Data is a nullable datetime. As with every datetime in this file, its Tamanho is 0.
        ColecaCamposTrabPendenteLog.Add(
            New Campos With {
            .NomeCampo = "Data",
            .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' CodFunCnr is a non-null nvarchar(15). Transferencias declares a column of the same name
        ' and width, but nullable there.
        ColecaCamposTrabPendenteLog.Add(
            New Campos With {
            .NomeCampo = "CodFunCnr",
            .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        '######################################################################################
        VerificarTabelaTrabPendenteLog = VerificarTabela(TipoBD, "TrabPendenteLog", ColecaCamposTrabPendenteLog)
    End Function
    ''' <summary>
    ''' Builds twelve descriptors for Transferencias. The key UltTrfcia is an int, but unlike
    ''' TrabPendente's int key its initializer does not set AutoIncrement, so that property keeps
    ''' whatever value Campos leaves by default.
    ''' </summary>
    Private Function VerificarTabelaTransferencias(ByVal TipoBD As String) As Resultado
        ' Every column added after the key in this list is nullable, so only UltTrfcia must be
        ' present in a row.
        Dim ColecaCamposTransferencias As New List(Of Campos)
        '######################################################################################
        'Campos(Transferencias)
        ColecaCamposTransferencias.Add(
            New Campos With {
            .NomeCampo = "UltTrfcia",
            .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' CodArz01_ and CodArz02_ form a pair of identically defined 4-character codes. The
        ' trailing underscore is part of each name.
        ColecaCamposTransferencias.Add(
            New Campos With {
            .NomeCampo = "CodArz01_",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = False})
        ColecaCamposTransferencias.Add(
            New Campos With {
            .NomeCampo = "CodArz02_",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 4, .ChavePrimaria = False})
        ' CodTrfcia is a nullable nvarchar(25), separate from the int key UltTrfcia.
        ColecaCamposTransferencias.Add(
            New Campos With {
            .NomeCampo = "CodTrfcia",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 25, .ChavePrimaria = False})
        ' CodTipMov is 3 characters wide, the same width as the CodTip* keys of TiposReq and
        ' TipTrabalho.
        ColecaCamposTransferencias.Add(
            New Campos With {
            .NomeCampo = "CodTipMov",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 3, .ChavePrimaria = False})
        ' DocTrfcia is a nullable nvarchar(20), the same width as the CodRef pair that follows.
        ColecaCamposTransferencias.Add(
            New Campos With {
            .NomeCampo = "DocTrfcia",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' CodRef01_ and CodRef02_ are another matched pair, each a nullable nvarchar(20).
        ColecaCamposTransferencias.Add(
            New Campos With {
            .NomeCampo = "CodRef01_",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ColecaCamposTransferencias.Add(
            New Campos With {
            .NomeCampo = "CodRef02_",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' DatTrfcia is a nullable datetime with Tamanho 0.
        ColecaCamposTransferencias.Add(
            New Campos With {
            .NomeCampo = "DatTrfcia",
            .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' At 250 characters, DscTrfcia is the widest fixed-width column in this file, ahead of
        ' ValorOpca at 200 and the MotTrbPnd texts at 150.
        ColecaCamposTransferencias.Add(
            New Campos With {
            .NomeCampo = "DscTrfcia",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 250, .ChavePrimaria = False})
        ' CodFunCnr is 15 characters wide here, as in TrabPendenteLog, but nullable.
        ColecaCamposTransferencias.Add(
            New Campos With {
            .NomeCampo = "CodFunCnr",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' FlgCnsLid is a nullable bit and the last column of the table.
        ColecaCamposTransferencias.Add(
            New Campos With {
            .NomeCampo = "FlgCnsLid",
            .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        '######################################################################################
        VerificarTabelaTransferencias = VerificarTabela(TipoBD, "Transferencias", ColecaCamposTransferencias)
    End Function
    ''' <summary>
    ''' Builds three descriptors for UnidadeRef, keyed on the non-null 20-character code CodUndRef.
    ''' </summary>
    Private Function VerificarTabelaUnidadeRef(ByVal TipoBD As String) As Resultado
        ' The list is filled in key-first order, like every other list here.
        Dim ColecaCamposUnidadeRef As New List(Of Campos)
        '######################################################################################
        'Campos(UnidadeRef)
        ColecaCamposUnidadeRef.Add(
            New Campos With {
            .NomeCampo = "CodUndRef",
            .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = True})
        ' DscUndRef is a nullable nvarchar(50).
        ColecaCamposUnidadeRef.Add(
            New Campos With {
            .NomeCampo = "DscUndRef",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ' UndUndRef is a short nullable nvarchar(8) and the table's last column.
        ColecaCamposUnidadeRef.Add(
            New Campos With {
            .NomeCampo = "UndUndRef",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 8, .ChavePrimaria = False})
        '######################################################################################
        VerificarTabelaUnidadeRef = VerificarTabela(TipoBD, "UnidadeRef", ColecaCamposUnidadeRef)
    End Function
    ''' <summary>
    ''' Builds 24 descriptors for UnidadeVal. There are ten leading columns, then twelve float
    ''' columns from JanUndRef to DezUndRef, then TotUndRef and FlgTipInd.
    ''' </summary>
    Private Function VerificarTabelaUnidadeVal(ByVal TipoBD As String) As Resultado
        ' The key UltUndRef, added first, is an int without AutoIncrement set, as in
        ' Transferencias.
        Dim ColecaCamposUnidadeVal As New List(Of Campos)
        '######################################################################################
        'Campos(UnidadeVal)
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "UltUndRef",
            .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True})
        ' CodTipUnd is a nullable nvarchar(1), holding a single character.
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "CodTipUnd",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        ' CodSistem and CodObjeto are nullable nvarchar columns of 50 and 30 characters.
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "CodSistem",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 50, .ChavePrimaria = False})
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "CodObjeto",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 30, .ChavePrimaria = False})
        ' CodCenCst (20 characters) and CodCliNte (10 characters) are further nullable codes.
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "CodCenCst",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "CodCliNte",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 10, .ChavePrimaria = False})
        ' AnoUndRef is a nullable int; FmlUndRef, a few entries below, is another.
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "AnoUndRef",
            .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' CodUndRef has the same name and 20-character width as UnidadeRef's key, but here it is
        ' nullable and not part of the key.
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "CodUndRef",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 20, .ChavePrimaria = False})
        ' FixUndRef is a nullable bit with Tamanho 0.
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "FixUndRef",
            .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "FmlUndRef",
            .IsNull = True, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = False})
        ' This is the first of twelve identically defined float columns, running JanUndRef through
        ' DezUndRef. Each is nullable with Tamanho 0.
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "JanUndRef",
            .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "FevUndRef",
            .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "MarUndRef",
            .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "AbrUndRef",
            .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "MaiUndRef",
            .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "JunUndRef",
            .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "JulUndRef",
            .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "AgoUndRef",
            .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "SetUndRef",
            .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "OutUndRef",
            .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "NovUndRef",
            .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "DezUndRef",
            .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' TotUndRef is a thirteenth nullable float. Nothing in this list ties its value to the
        ' twelve columns before it.
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "TotUndRef",
            .IsNull = True, .TipoCampo = "float", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgTipInd is a nullable bit and the last of the 24 entries.
        ColecaCamposUnidadeVal.Add(
            New Campos With {
            .NomeCampo = "FlgTipInd",
            .IsNull = True, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        '######################################################################################
        VerificarTabelaUnidadeVal = VerificarTabela(TipoBD, "UnidadeVal", ColecaCamposUnidadeVal)
    End Function
    ''' <summary>
    ''' Builds four descriptors for WebOpcoes: an auto-increment int key IdOpcoes_, then NomeOpcao,
    ''' Descricao and ValorOpca.
    ''' </summary>
    Private Function VerificarTabelaWebOpcoes(ByVal TipoBD As String) As Resultado
        ' The trailing underscore in IdOpcoes_ is part of the column name as given.
        Dim ColecaCamposWebOpcoes As New List(Of Campos)
        '######################################################################################
        'Campos(WebOpcoes)
        ColecaCamposWebOpcoes.Add(
            New Campos With {
            .NomeCampo = "IdOpcoes_",
            .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' NomeOpcao is the only column in the file with Unico set to True. It is also non-null and
        ' 15 characters wide, so apart from the key it is the one column marked to hold distinct
        ' values.
        ColecaCamposWebOpcoes.Add(
            New Campos With {
            .NomeCampo = "NomeOpcao",
            .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False, .Unico = True})
        ' Descricao is a nullable nvarchar(100).
        ColecaCamposWebOpcoes.Add(
            New Campos With {
            .NomeCampo = "Descricao",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 100, .ChavePrimaria = False})
        ' ValorOpca is a nullable nvarchar(200), the widest column of this table.
        ColecaCamposWebOpcoes.Add(
            New Campos With {
            .NomeCampo = "ValorOpca",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 200, .ChavePrimaria = False})
        '######################################################################################
        VerificarTabelaWebOpcoes = VerificarTabela(TipoBD, "WebOpcoes", ColecaCamposWebOpcoes)
    End Function
    ''' <summary>
    ''' Builds eleven descriptors for WebOt, keyed on an auto-increment int. Four non-key columns
    ''' are non-null: CodOrdClb, StaOrClEx, FlgExecut and FlgAprova. Each of those must be supplied
    ''' for a row.
    ''' </summary>
    Private Function VerificarTabelaWebOt(ByVal TipoBD As String) As Resultado
        ' IdWebOt__, added first, ends in two underscores as written.
        Dim ColecaCamposWebOt As New List(Of Campos)
        '######################################################################################
        'Campos(WebOt)
        ColecaCamposWebOt.Add(
            New Campos With {
            .NomeCampo = "IdWebOt__",
            .IsNull = False, .TipoCampo = "int", .Tamanho = 0, .ChavePrimaria = True, .AutoIncrement = True})
        ' CodOrdClb has the same name, 12-character width and non-null setting as the column in
        ' TrabPendenteLog.
        ColecaCamposWebOt.Add(
            New Campos With {
            .NomeCampo = "CodOrdClb",
            .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 12, .ChavePrimaria = False})
        ' StaOrClEx is a non-null single character.
        ColecaCamposWebOt.Add(
            New Campos With {
            .NomeCampo = "StaOrClEx",
            .IsNull = False, .TipoCampo = "nvarchar", .Tamanho = 1, .ChavePrimaria = False})
        ' FlgExecut and FlgAprova are the only non-null bit columns in this file; every other bit
        ' here is nullable.
        ColecaCamposWebOt.Add(
            New Campos With {
            .NomeCampo = "FlgExecut",
            .IsNull = False, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' FlgAprova is the second non-null bit; with FlgExecut it gives every row a definite True
        ' or False for both flags.
        ColecaCamposWebOt.Add(
            New Campos With {
            .NomeCampo = "FlgAprova",
            .IsNull = False, .TipoCampo = "bit", .Tamanho = 0, .ChavePrimaria = False})
        ' ExecutPor pairs with ExecutDat, and AprovaPor with AprovaDat. All four are nullable, and
        ' the Por columns are 15 characters wide, the same as CodFunCnr.
        ColecaCamposWebOt.Add(
            New Campos With {
            .NomeCampo = "ExecutPor",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' ExecutDat is a nullable datetime; AprovaDat below has the same definition.
        ColecaCamposWebOt.Add(
            New Campos With {
            .NomeCampo = "ExecutDat",
            .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' AprovaPor has the same nullable nvarchar(15) definition as ExecutPor.
        ColecaCamposWebOt.Add(
            New Campos With {
            .NomeCampo = "AprovaPor",
            .IsNull = True, .TipoCampo = "nvarchar", .Tamanho = 15, .ChavePrimaria = False})
        ' AprovaDat mirrors ExecutDat as a nullable datetime with Tamanho 0.
        ColecaCamposWebOt.Add(
            New Campos With {
            .NomeCampo = "AprovaDat",
            .IsNull = True, .TipoCampo = "datetime", .Tamanho = 0, .ChavePrimaria = False})
        ' ExecutSig and AprovaSig are the only varbinary columns in this file. Both use Tamanho -1
        ' and are nullable.
        ColecaCamposWebOt.Add(
            New Campos With {
            .NomeCampo = "ExecutSig",
            .IsNull = True, .TipoCampo = "varbinary", .Tamanho = -1, .ChavePrimaria = False})
        ' AprovaSig matches ExecutSig exactly and is the last entry, making 11 in all.
        ColecaCamposWebOt.Add(
            New Campos With {
            .NomeCampo = "AprovaSig",
            .IsNull = True, .TipoCampo = "varbinary", .Tamanho = -1, .ChavePrimaria = False})
        '######################################################################################
        VerificarTabelaWebOt = VerificarTabela(TipoBD, "WebOt", ColecaCamposWebOt)
    End Function
End Class
