' Keeps supplier-article purchase data and article master links in step with stock entries,
' register records and library task copies. Each method reads rows with BDSelect and builds an
' array of Param column/type/value triples. It then calls BDInserir or BDActualizar, and all SQL
' text is built by concatenating values passed through FixString. The Art_Fcd methods first look
' for an existing row and only write when the incoming date is not older than the stored
' UltCmpArt, so an older record never overwrites a newer one. ActualizarBiblioFMP copies a library
' entry into TarefasFicha once per card and then copies its forecasts and documents.
Imports System.Runtime.InteropServices
Imports System.Security
Imports CrystalDecisions.Shared
Imports ObsaRen.Functions
Imports ObsaRen.Functions.Param
Imports ObsaRen.Strings
Imports WinCtrl
Imports System.Security.Principal
Imports System.DirectoryServices.AccountManagement
Imports System.Security.AccessControl

Partial Public Class Functions
    Dim DS As New DataSet

    ''' <summary>
    ''' Product identifier handed to Properties, to choose the database engine settings, and to the
    ''' Erro dialog.
    ''' </summary>
    Public Produto As String

    ''' <summary>
    ''' Shared fields, so every instance of Functions in the process reads and writes one value.
    ''' </summary>
    Public Shared RegLogAudit As Integer
    Public Shared RegLogAuditBiblioteca As Integer
    Public Shared RegLogAuditFichas As Integer
    Public Shared RegLogAuditFuncionario As Integer
    Public Shared RegLogAuditParamLeitura As Integer
    Public Shared RegLogAuditSistemas As Integer
    Public Shared RegLogAuditTipObjecto As Integer
    Public Shared RegLogAuditTipTrabalho As Integer

#Region "Actualizar dados Ficha"
    ''' <summary>
    ''' For each entry movement ('E') of one entry, inserts or refreshes the Art_Fcd row keyed by
    ''' article, supplier and the given warehouse with the latest purchase date, cost, supplier
    ''' article code, lead time and movement code.
    ''' </summary>
    Public Sub ActualizarArtigoFornecedorArmazem(ByVal CodIntEntrada As Integer, ByVal CodArmazem As String)
        Dim MovimentosRows As DataRowCollection
        Dim Sql As String

        ' The LEFT JOINs keep movements with no matching entry or order; their CodForNcd or
        ' DatNcdEnc then arrive as DBNull and are handled below.
        Sql = "SELECT Movimentos.UltMovMto, Entradas.CodForNcd, Movimentos.CodArtigo, Movimentos.DatMovMto, " & _
                "Movimentos.CstMovMto, Movimentos.CodArtFcd, ReqEnc.DatNcdEnc " & _
                "FROM ((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) LEFT JOIN ReqEnc ON Movimentos.UltRqcEnc = ReqEnc.UltRqcEnc) " & _
                "WHERE Movimentos.CodMovMto = 'E' " & _
                "AND Movimentos.UltEntrda = " & CodIntEntrada

        Using Command As DataSet = BDSelect(Sql)
            ' A query that returned no table leaves Art_Fcd untouched.
            If Command.Tables.Count <> 0 Then
                MovimentosRows = Command.Tables(0).Rows()
                For Each Movimento As DataRow In MovimentosRows
                    ' An exception skips only this movement; the later ones are still recorded.
                    Try
                        ' A movement without supplier, article or date cannot form an Art_Fcd key
                        ' or purchase date and is skipped.
                        If Not Movimento.IsNull("CodForNcd") AndAlso Movimento("CodForNcd") <> "" AndAlso _
                            Not Movimento.IsNull("CodArtigo") AndAlso Movimento("CodArtigo") <> "" AndAlso _
                            Not Movimento.IsNull("DatMovMto") Then

                            Dim Accao As String
                            Accao = String.Empty
                            ' Looks up any existing Art_Fcd row for this warehouse, article and
                            ' supplier to decide between insert, update and doing nothing.
                            Using SqlComando As DataSet = BDSelect("SELECT UltCmpArt FROM Art_Fcd WHERE CodArmaze = '" & FixString(CodArmazem) & "' AND CodArtigo = '" & FixString(Movimento("CodArtigo")) & "' AND CodForNcd = '" & FixString(Movimento("CodForNcd")) & "'")
                                If SqlComando.Tables.Count <> 0 Then
                                    If SqlComando.Tables(0).Rows.Count <> 0 Then
                                        ' Update when no last purchase date is stored yet, or when
                                        ' this movement is on or after it. For a stored date of
                                        ' day 12, a movement on day 12 or 15 updates it and one on
                                        ' day 9 leaves Accao empty.
                                        If SqlComando.Tables(0).Rows(0).IsNull("UltCmpArt") OrElse _
                                            CDate(Movimento("DatMovMto")) >= CDate(SqlComando.Tables(0).Rows(0)("UltCmpArt")) Then
                                            Accao = "U"
                                        End If
                                    Else
                                        ' No Art_Fcd row exists for this key, so a new one is
                                        ' inserted.
                                        Accao = "I"
                                    End If
                                End If
                                SqlComando.Clear()
                            End Using
                            ' An empty Accao means either the stored purchase is newer than this
                            ' movement or the lookup returned no table.
                            If Accao <> "" Then
                                ' Indices 0 to 7 give eight columns, written identically for
                                ' insert and update.
                                Dim ArtFcd(7) As Param
                                ArtFcd(0).Campo = "CodArtigo" : ArtFcd(0).Tipo = DbType.String : ArtFcd(0).Valor = Movimento("CodArtigo")
                                ArtFcd(1).Campo = "CodArmaze" : ArtFcd(1).Tipo = DbType.String : ArtFcd(1).Valor = CodArmazem
                                ArtFcd(2).Campo = "CodForNcd" : ArtFcd(2).Tipo = DbType.String : ArtFcd(2).Valor = Movimento("CodForNcd")
                                ArtFcd(3).Campo = "UltCmpArt" : ArtFcd(3).Tipo = DbType.DateTime : ArtFcd(3).Valor = Movimento("DatMovMto")
                                ' A missing cost is stored as 0 rather than DBNull.
                                ArtFcd(4).Campo = "UltCstArt" : ArtFcd(4).Tipo = DbType.Double : ArtFcd(4).Valor = If(Not Movimento.IsNull("CstMovMto"), Movimento("CstMovMto"), 0)
                                ArtFcd(5).Campo = "CodArtFcd" : ArtFcd(5).Tipo = DbType.String : ArtFcd(5).Valor = If(Not Movimento.IsNull("CodArtFcd"), Movimento("CodArtFcd"), "")
                                ArtFcd(6).Campo = "PzoEntrga" : ArtFcd(6).Tipo = DbType.Double
                                ' Lead time counts whole days from the order date to the movement
                                ' date, ignoring the time of day. Without a linked order it is
                                ' zero.
                                Dim DifDatas As TimeSpan = If(Not Movimento.IsNull("DatNcdEnc"), CDate(Movimento("DatMovMto")).Date - CDate(Movimento("DatNcdEnc")).Date, New TimeSpan(0))
                                ' A negative difference, with the movement dated before the order,
                                ' is clamped to 0. For example, an order on day 3 and an entry on
                                ' day 10 give 7.
                                ArtFcd(6).Valor = If(DifDatas.TotalDays >= 0, CInt(DifDatas.TotalDays), 0)

                                ArtFcd(7).Campo = "UltMovMto" : ArtFcd(7).Tipo = DbType.Double : ArtFcd(7).Valor = Movimento("UltMovMto")

                                If Accao = "I" Then
                                    BDInserir("Art_Fcd", ArtFcd)
                                ElseIf Accao = "U" Then
                                    ' The WHERE clause matches the same three key columns used in
                                    ' the lookup, so only the row found there is changed.
                                    BDActualizar("Art_Fcd", ArtFcd, "CodArtigo = '" & FixString(Movimento("CodArtigo")) & "' AND CodForNcd = '" & FixString(Movimento("CodForNcd")) & "' AND CodArmaze = '" & FixString(CodArmazem) & "'")
                                End If

                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End If
            Command.Clear()
        End Using
    End Sub
    ''' <summary>
    ''' Does the same insert-or-update of Art_Fcd for a single register row of type 'M', using the
    ''' fixed CodArmaze value '&lt;--&gt;' instead of a real warehouse.
    ''' </summary>
    Public Sub ActualizarArtigoFornecedorMestreArtigos(ByVal CodIntRegisto As Integer)
        Dim Sql As String = String.Empty
        Dim Accao As String = String.Empty
        Dim ArtFcd(5) As Param
        Dim DifDatas As TimeSpan = New TimeSpan(0)
        ' The LEFT JOIN to ReqEnc leaves DatNcdEnc as DBNull when the register has no order, which
        ' later yields a zero lead time.
        Sql = "SELECT Cadap.CodForNcd, Cadap.CodArtigo, Cadap.DatAptReg, Cadap.CstArtigo, ReqEnc.DatNcdEnc " & _
                    "FROM (Cadap LEFT JOIN ReqEnc ON Cadap.UltRqcEnc = ReqEnc.UltRqcEnc) " & _
                    "WHERE Cadap.CodTipReg = 'M' AND Cadap.UltAptReg = " & CodIntRegisto

        Using SqlComando As DataSet = BDSelect(Sql)
            If SqlComando.Tables.Count <> 0 AndAlso SqlComando.Tables(0).Rows.Count <> 0 Then
                ' Only the first returned row is used, and any exception is discarded without a
                ' message.
                Try
                    With SqlComando.Tables(0).Rows(0)
                        If Not .IsNull("CodForNcd") AndAlso .Item("CodForNcd") <> "" AndAlso _
                                 Not .IsNull("CodArtigo") AndAlso .Item("CodArtigo") <> "" AndAlso _
                                 Not .IsNull("DatAptReg") Then

                            ' The lookup and the later update both use '<-->' as the warehouse.
                            ' This keeps these rows apart from those written per warehouse by
                            ' ActualizarArtigoFornecedorArmazem.
                            Sql = "SELECT UltCmpArt FROM Art_Fcd WHERE CodArmaze = '<-->' AND CodArtigo = '" & FixString(.Item("CodArtigo")) & "' AND CodForNcd = '" & FixString(.Item("CodForNcd")) & "'"

                            Using Command As DataSet = BDSelect(Sql)
                                If Command.Tables.Count <> 0 AndAlso Command.Tables(0).Rows.Count <> 0 Then
                                    ' Same rule as for movements: update only when nothing is
                                    ' stored or the register date is not older than UltCmpArt.
                                    If Command.Tables(0).Rows(0).IsNull("UltCmpArt") OrElse _
                                        CDate(.Item("DatAptReg")) >= CDate(Command.Tables(0).Rows(0)("UltCmpArt")) Then
                                        Accao = "U"
                                    End If
                                Else
                                    Accao = "I"
                                End If
                                Command.Clear()
                            End Using

                            If Accao <> "" Then
                                ArtFcd(0).Campo = "CodArtigo" : ArtFcd(0).Tipo = DbType.String : ArtFcd(0).Valor = .Item("CodArtigo")
                                ArtFcd(1).Campo = "CodArmaze" : ArtFcd(1).Tipo = DbType.String : ArtFcd(1).Valor = "<-->"
                                ArtFcd(2).Campo = "CodForNcd" : ArtFcd(2).Tipo = DbType.String : ArtFcd(2).Valor = .Item("CodForNcd")
                                ArtFcd(3).Campo = "UltCmpArt" : ArtFcd(3).Tipo = DbType.DateTime : ArtFcd(3).Valor = .Item("DatAptReg")
                                ArtFcd(4).Campo = "UltCstArt" : ArtFcd(4).Tipo = DbType.Double : ArtFcd(4).Valor = If(Not .IsNull("CstArtigo"), .Item("CstArtigo"), 0)
                                ' This array has no supplier article code or movement code, so
                                ' only six columns are written.
                                ArtFcd(5).Campo = "PzoEntrga" : ArtFcd(5).Tipo = DbType.Double

                                DifDatas = New TimeSpan(0)
                                If Not .IsNull("DatNcdEnc") Then
                                    DifDatas = CDate(.Item("DatAptReg")).Date - CDate(.Item("DatNcdEnc")).Date
                                End If
                                ' As for movements, a register dated before its order gives a lead
                                ' time of 0, not a negative value.
                                ArtFcd(5).Valor = If(DifDatas.TotalDays >= 0, CInt(DifDatas.TotalDays), 0)

                                If Accao = "I" Then
                                    BDInserir("Art_Fcd", ArtFcd)
                                ElseIf Accao = "U" Then
                                    BDActualizar("Art_Fcd", ArtFcd, "CodArtigo = '" & FixString(.Item("CodArtigo")) & "' AND CodForNcd = '" & FixString(.Item("CodForNcd")) & "' AND CodArmaze = '<-->'")
                                End If
                            End If
                        End If
                    End With
                Catch ex As Exception

                End Try
            End If
            SqlComando.Clear()
        End Using
    End Sub
    ''' <summary>
    ''' Points MestreArtigos.UltAptReg at this register when the register is a type 'M' record
    ''' linked to an order and is newer than the register the article currently points to.
    ''' </summary>
    Public Sub ActualizarArtigoUltimaCompra(ByVal CodRegisto As Integer)
        Dim CodArtigo As String = String.Empty
        Dim CodRegistoAtual As Integer = 0
        Dim Sql As String = String.Empty
        Dim DatApr As Date = Nothing

        Dim ParamMestreArtigos(0) As Param

        ' The join also brings back the article's current UltAptReg, so the method can tell
        ' whether this register is already the one linked.
        Sql = "SELECT Cadap.DatAptReg, Cadap.CodArtigo, MestreArtigos.UltAptReg " & _
                "FROM (Cadap LEFT JOIN MestreArtigos ON Cadap.CodArtigo = MestreArtigos.CodArtigo) " & _
                "WHERE Cadap.CodTipReg = 'M' AND Cadap.UltAptReg = " & CodRegisto & " AND Cadap.UltRqcEnc IS NOT NULL"

        Using Command As DataSet = BDSelect(Sql)
            If Command.Tables.Count <> 0 AndAlso Command.Tables(0).Rows.Count <> 0 Then
                Try
                    ' Null fields fall back to Nothing, an empty string and 0. Each of these makes
                    ' the check below fail, so nothing is written.
                    DatApr = If(Not Command.Tables(0).Rows(0).IsNull("DatAptReg"), Command.Tables(0).Rows(0).Item("DatAptReg"), Nothing)
                    CodArtigo = If(Not Command.Tables(0).Rows(0).IsNull("CodArtigo"), Command.Tables(0).Rows(0).Item("CodArtigo"), "")
                    CodRegistoAtual = If(Not Command.Tables(0).Rows(0).IsNull("UltAptReg"), Command.Tables(0).Rows(0).Item("UltAptReg"), 0)
                Catch ex As Exception
                End Try
            End If
            Command.Clear()
        End Using

        ' The date must not be the default Date, the article must be known, and the register must
        ' differ from the one already linked.
        If DatApr <> Nothing And CodArtigo <> "" And CodRegisto <> CodRegistoAtual Then
            ' Fetches the date of the register the article currently points to. A missing link or
            ' a missing register comes back as DBNull.
            Sql = "SELECT Cadap.DatAptReg FROM (MestreArtigos LEFT JOIN Cadap ON MestreArtigos.UltAptReg = Cadap.UltAptReg) WHERE MestreArtigos.CodArtigo = '" & FixString(CodArtigo) & "'"

            Using Command As DataSet = BDSelect(Sql)
                If Command.Tables.Count <> 0 AndAlso Command.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' The link moves only when the current register has no date or its date is
                        ' strictly earlier. For a current date of day 5, a register dated day 8 is
                        ' linked and one also dated day 5 is not.
                        If Command.Tables(0).Rows(0).IsNull("DatAptReg") OrElse _
                            CDate(Command.Tables(0).Rows(0).Item("DatAptReg")) < DatApr Then
                            ParamMestreArtigos(0).Campo = "UltAptReg" : ParamMestreArtigos(0).Tipo = DbType.Double : ParamMestreArtigos(0).Valor = CodRegisto
                            BDActualizar("MestreArtigos", ParamMestreArtigos, "CodArtigo = '" & FixString(CodArtigo) & "'")
                        End If
                    Catch ex As Exception
                    End Try
                End If
                Command.Clear()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Adds the library entry CodBiblioteca as a task ('B') of card CodIntFMP, unless a task for it
    ''' that is not flagged FlgPlnMan already exists. After the insert it sets the card's NroPlnMan
    ''' and copies the library's forecasts and documents.
    ''' </summary>
    Public Sub ActualizarBiblioFMP(ByVal CodBiblioteca As String, ByVal CodIntFMP As Integer)

        Dim textoSql As String = String.Empty
        ' Properties is built with this instance's Produto, so MotorBD reflects the product in
        ' use.
        Dim PropriedadesActuais As New Properties With {.Produto = Me.Produto}

        Dim Cancelar As Boolean = False

        ' The boolean literal differs by engine: JET accepts False and SQL needs 0. For any other
        ' MotorBD the filter stays empty and any existing 'B' task for this library cancels the
        ' copy.
        If PropriedadesActuais.MotorBD = "JET" Then
            textoSql = "AND (FlgPlnMan IS NULL OR FlgPlnMan = False)"
        ElseIf PropriedadesActuais.MotorBD = "SQL" Then
            textoSql = "AND (FlgPlnMan IS NULL OR FlgPlnMan = 0)"

        End If

        ' The engine-specific FlgPlnMan condition is appended after the base conditions, so it
        ' starts with AND.
        textoSql = "SELECT UltAptTrf FROM TarefasFicha WHERE UltAptFic = " & CodIntFMP & " AND CodTipPrp = 'B' AND CodPlnMan = '" & FixString(CodBiblioteca) & "' " & textoSql
        ' Any matching row means the library is already attached to this card, and nothing is
        ' inserted.
        Using SqlComando As DataSet = BDSelect(textoSql)
            If SqlComando.Tables.Count <> 0 AndAlso SqlComando.Tables(0).Rows.Count <> 0 Then
                Cancelar = True
            End If
            SqlComando.Clear()
        End Using

        If Cancelar = False Then
            ' The new task code is obtained before the library is read. It is still computed when
            ' the library row turns out to be missing.
            Dim AptTrf As Integer = CalcularCódigoTarefasFicha(CodIntFMP)

            textoSql = "SELECT UltPlnMan, TdmPlnMan, TxtPlnMan, TxtPlnManBA, TxtPlnManBR, TxtPlnManCN, TxtPlnManCZ, TxtPlnManDE, " & _
                "TxtPlnManEN, TxtPlnManES, TxtPlnManFR, TxtPlnManHR, TxtPlnManHU, TxtPlnManIT, TxtPlnManNL, TxtPlnManNO, TxtPlnManPL, " & _
                "TxtPlnManRO, TxtPlnManRU, TxtPlnManSA, TxtPlnManSR, TxtPlnManTH, TxtPlnManVN " & _
                "FROM Biblioteca WHERE CodPlnMan = '" & FixString(CodBiblioteca) & "'"

            Using Command As DataSet = BDSelect(textoSql)
                If Command.Tables.Count <> 0 AndAlso Command.Tables(0).Rows.Count <> 0 Then

                    Try
                        With Command.Tables(0).Rows(0)

                            ' A library without UltPlnMan passes -1 to the forecast and document
                            ' copies.
                            Dim UltPlnMan As Integer = If(Not .IsNull("UltPlnMan"), .Item("UltPlnMan"), -1)

                            ' Thirty columns, indices 0 to 29: task identity, the FlgPlnMan flag
                            ' set to False, empty CodPlnPrp and DscPlnPrp, TdmPlnMan copied into
                            ' TdmPlnPrp, and each language text with nulls turned into empty
                            ' strings.
                            Dim ArtFcd(29) As Param
                            ArtFcd(0).Campo = "UltAptTrf" : ArtFcd(0).Tipo = DbType.Double : ArtFcd(0).Valor = AptTrf
                            ArtFcd(1).Campo = "UltAptFic" : ArtFcd(1).Tipo = DbType.Double : ArtFcd(1).Valor = CodIntFMP
                            ArtFcd(2).Campo = "CodTipPrp" : ArtFcd(2).Tipo = DbType.String : ArtFcd(2).Valor = "B"
                            ArtFcd(3).Campo = "CodPlnMan" : ArtFcd(3).Tipo = DbType.String : ArtFcd(3).Valor = CodBiblioteca
                            ArtFcd(4).Campo = "FlgPlnMan" : ArtFcd(4).Tipo = DbType.Boolean : ArtFcd(4).Valor = False
                            ArtFcd(5).Campo = "CodPlnPrp" : ArtFcd(5).Tipo = DbType.String : ArtFcd(5).Valor = ""
                            ArtFcd(6).Campo = "DscPlnPrp" : ArtFcd(6).Tipo = DbType.String : ArtFcd(6).Valor = ""
                            ArtFcd(7).Campo = "TdmPlnPrp" : ArtFcd(7).Tipo = DbType.Double : ArtFcd(7).Valor = If(Not .IsNull("TdmPlnMan"), .Item("TdmPlnMan"), 0)
                            ArtFcd(8).Campo = "TxtPlnManBA" : ArtFcd(8).Tipo = DbType.String : ArtFcd(8).Valor = If(Not .IsNull("TxtPlnManBA"), .Item("TxtPlnManBA"), "")
                            ArtFcd(9).Campo = "TxtPlnManBR" : ArtFcd(9).Tipo = DbType.String : ArtFcd(9).Valor = If(Not .IsNull("TxtPlnManBR"), .Item("TxtPlnManBR"), "")
                            ArtFcd(10).Campo = "TxtPlnManCN" : ArtFcd(10).Tipo = DbType.String : ArtFcd(10).Valor = If(Not .IsNull("TxtPlnManCN"), .Item("TxtPlnManCN"), "")
                            ArtFcd(11).Campo = "TxtPlnManCZ" : ArtFcd(11).Tipo = DbType.String : ArtFcd(11).Valor = If(Not .IsNull("TxtPlnManCZ"), .Item("TxtPlnManCZ"), "")
                            ArtFcd(12).Campo = "TxtPlnManDE" : ArtFcd(12).Tipo = DbType.String : ArtFcd(12).Valor = If(Not .IsNull("TxtPlnManDE"), .Item("TxtPlnManDE"), "")
                            ArtFcd(13).Campo = "TxtPlnManEN" : ArtFcd(13).Tipo = DbType.String : ArtFcd(13).Valor = If(Not .IsNull("TxtPlnManEN"), .Item("TxtPlnManEN"), "")
                            ArtFcd(14).Campo = "TxtPlnManES" : ArtFcd(14).Tipo = DbType.String : ArtFcd(14).Valor = If(Not .IsNull("TxtPlnManES"), .Item("TxtPlnManES"), "")
                            ArtFcd(15).Campo = "TxtPlnManFR" : ArtFcd(15).Tipo = DbType.String : ArtFcd(15).Valor = If(Not .IsNull("TxtPlnManFR"), .Item("TxtPlnManFR"), "")
                            ArtFcd(16).Campo = "TxtPlnManHR" : ArtFcd(16).Tipo = DbType.String : ArtFcd(16).Valor = If(Not .IsNull("TxtPlnManHR"), .Item("TxtPlnManHR"), "")
                            ArtFcd(17).Campo = "TxtPlnManHU" : ArtFcd(17).Tipo = DbType.String : ArtFcd(17).Valor = If(Not .IsNull("TxtPlnManHU"), .Item("TxtPlnManHU"), "")
                            ArtFcd(18).Campo = "TxtPlnManIT" : ArtFcd(18).Tipo = DbType.String : ArtFcd(18).Valor = If(Not .IsNull("TxtPlnManIT"), .Item("TxtPlnManIT"), "")
                            ArtFcd(19).Campo = "TxtPlnManNL" : ArtFcd(19).Tipo = DbType.String : ArtFcd(19).Valor = If(Not .IsNull("TxtPlnManNL"), .Item("TxtPlnManNL"), "")
                            ArtFcd(20).Campo = "TxtPlnManNO" : ArtFcd(20).Tipo = DbType.String : ArtFcd(20).Valor = If(Not .IsNull("TxtPlnManNO"), .Item("TxtPlnManNO"), "")
                            ArtFcd(21).Campo = "TxtPlnManPL" : ArtFcd(21).Tipo = DbType.String : ArtFcd(21).Valor = If(Not .IsNull("TxtPlnManPL"), .Item("TxtPlnManPL"), "")
                            ArtFcd(22).Campo = "TxtPlnMan" : ArtFcd(22).Tipo = DbType.String : ArtFcd(22).Valor = If(Not .IsNull("TxtPlnMan"), .Item("TxtPlnMan"), "")
                            ArtFcd(23).Campo = "TxtPlnManRO" : ArtFcd(23).Tipo = DbType.String : ArtFcd(23).Valor = If(Not .IsNull("TxtPlnManRO"), .Item("TxtPlnManRO"), "")
                            ArtFcd(24).Campo = "TxtPlnManRU" : ArtFcd(24).Tipo = DbType.String : ArtFcd(24).Valor = If(Not .IsNull("TxtPlnManRU"), .Item("TxtPlnManRU"), "")
                            ArtFcd(25).Campo = "TxtPlnManSA" : ArtFcd(25).Tipo = DbType.String : ArtFcd(25).Valor = If(Not .IsNull("TxtPlnManSA"), .Item("TxtPlnManSA"), "")
                            ArtFcd(26).Campo = "TxtPlnManSR" : ArtFcd(26).Tipo = DbType.String : ArtFcd(26).Valor = If(Not .IsNull("TxtPlnManSR"), .Item("TxtPlnManSR"), "")
                            ArtFcd(27).Campo = "TxtPlnManTH" : ArtFcd(27).Tipo = DbType.String : ArtFcd(27).Valor = If(Not .IsNull("TxtPlnManTH"), .Item("TxtPlnManTH"), "")
                            ArtFcd(28).Campo = "TxtPlnManVN" : ArtFcd(28).Tipo = DbType.String : ArtFcd(28).Valor = If(Not .IsNull("TxtPlnManVN"), .Item("TxtPlnManVN"), "")
                            ' The new task is written with NroPlnMan 1, the same value set on the
                            ' card below.
                            ArtFcd(29).Campo = "NroPlnMan" : ArtFcd(29).Tipo = DbType.Double : ArtFcd(29).Valor = 1

                            ' The card update and the forecast and document copies run only when
                            ' the task insert reports success.
                            If BDInserir("TarefasFicha", ArtFcd) = True Then
                                Dim Resultado(0) As Param
                                Resultado(0).Campo = "NroPlnMan" : Resultado(0).Tipo = DbType.Double : Resultado(0).Valor = 1
                                BDActualizar("Fichas", Resultado, "UltAptFic = " & CodIntFMP)

                                ' Both copies receive the new task code AptTrf, so the copied rows
                                ' attach to the task just inserted.
                                ActualizarBiblioFMPPrevisoes(UltPlnMan, CodIntFMP, AptTrf)

                                ActualizarBiblioFMPDocumentos(UltPlnMan, CodIntFMP, AptTrf)

                            End If

                        End With
                    Catch ex As Exception
                        ' Unlike the other methods in this region, a failure here is shown to the
                        ' user in an Erro dialog with the exception message. An exception after
                        ' the task insert can leave the task written without its forecasts or
                        ' documents.
                        Dim ErroWin As New Erro With {.Produto = Produto}
                        ErroWin.CodErro.Text = ex.Message
                        ErroWin.ShowDialog()
                    End Try

                End If
                Command.Clear()
            End Using

        End If
    End Sub

#End Region
End Class
