' Creates and reads maintenance work-order data through the Functions database helper. It adds a
' new task to a work order along with its forecasts and document links, and can also copy that
' task into the library tables. It derives an order's earliest start and latest end from its 'H'
' records in Cadap, writes log rows, and makes sure a work-order/request link row exists. Each
' method creates its own Functions instance and copies the class's Produto onto it before any
' query or insert, so Produto is the only state the methods share. Inserts pass a table name and
' an array of Functions.Param (column, DbType, value) to BDInserir, while reads build SQL text
' with FixString around each quoted value and run it through BDSelect.
Imports System.Data.OleDb
Imports WinCtrl
Imports WinCtrl.Functions
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared

Partial Public Class Trabalhos

    ''' <summary>
    ''' Inserts one task row into TarefasOts, then its forecast rows into PrevisaoPlan and its links
    ''' into LinksOts, all tied to the task key KeyIntePlanman. When Tarefas.CriarPrep is set, it
    ''' then writes a second, independent copy into Biblioteca, PrevisaoBiblio and LinksBiblio under
    ''' a library key. Nothing is returned, and a failed child insert does not stop the remaining
    ''' ones.
    ''' </summary>
    Public Sub GravarOTProxima(ByVal CodigoOT As String, ByVal Tarefas As NotasTarefa, ByVal Previsoes As List(Of NotasPrevisao), ByVal Documentos As List(Of URLDoc))
        Dim NroPlnMan As Integer = -1
        Dim KeyIntePlanman As Integer = -1
        Dim KeyIntePrev As Integer = -1
        Dim SQLCount As String = String.Empty
        ' Starts at zero so that an order with no tasks yet gets task number 1 after the increment
        ' below.
        Dim ProxTar As Integer = 0
        ' A single Artigo instance is reused for every forecast in the loop. Only CodArtigo is set
        ' before each CarregarArtigo call.
        Dim Artigo As New Functions.Artigo

        Dim DBX As New Functions

        DBX.Produto = Produto
        ' Reads the highest task number already used on this work order. MAX returns NULL when the
        ' order has no rows in TarefasOts.
        SQLCount = "SELECT MAX(NroPlnMan) As Total FROM TarefasOts WHERE CodOrdClb = '" & DBX.FixString(CodigoOT) & "'"
        Using DSCount As DataSet = DBX.BDSelect(SQLCount)
            If DSCount.Tables.Count <> 0 AndAlso DSCount.Tables(0).Rows.Count <> 0 Then
                ' Any error while reading or converting Total is swallowed, which leaves ProxTar
                ' at 0.
                Try
                    If Not DSCount.Tables(0).Rows(0).IsNull("Total") Then
                        ProxTar = DSCount.Tables(0).Rows(0)("Total")
                    End If
                Catch ex As Exception
                End Try
            End If
            DSCount.Clear()
        End Using
        ' Worked example: if the order already has tasks numbered up to 3, Total is 3 and the new
        ' task gets 4. If it has none, Total is NULL and the new task gets 1.
        ProxTar = ProxTar + 1
        ' Declaring Param(22) gives 23 elements, indexes 0 to 22, and every one of them is filled
        ' below. Adding a column means raising this bound.
        Dim Param(22) As Functions.Param
        ' The task key comes from the helper, computed for this work order. It is reused as
        ' UltAptTrf on every forecast and link row below, which is how those rows point back to
        ' the task.
        KeyIntePlanman = DBX.CalcularCódigoTarefasOT(CodigoOT)

        Param(0).Campo = "UltAptTrf"
        Param(0).Tipo = DbType.Double
        Param(0).Valor = KeyIntePlanman
        Param(1).Campo = "CodOrdClb"
        Param(1).Tipo = DbType.String
        Param(1).Valor = CodigoOT
        Param(2).Campo = "CodTipPrp"
        Param(2).Tipo = DbType.String
        Param(2).Valor = "P"
        Param(3).Campo = "CodPlnPrp"
        Param(3).Tipo = DbType.String
        Param(3).Valor = Tarefas.CodTarefa
        Param(4).Campo = "DscPlnPrp"
        Param(4).Tipo = DbType.String
        Param(4).Valor = Tarefas.DscTarefa
        Param(5).Campo = "TdmPlnPrp"
        Param(5).Tipo = DbType.Double
        Param(5).Valor = Tarefas.TDMTarefa
        ' The same TxtTarefa text is written into each language-suffixed text column and into the
        ' unsuffixed TxtPlnMan.
        Param(6).Campo = "TxtPlnManBR"
        Param(6).Tipo = DbType.String
        Param(6).Valor = Tarefas.TxtTarefa
        Param(7).Campo = "TxtPlnManCZ"
        Param(7).Tipo = DbType.String
        Param(7).Valor = Tarefas.TxtTarefa
        Param(8).Campo = "TxtPlnManEN"
        Param(8).Tipo = DbType.String
        Param(8).Valor = Tarefas.TxtTarefa
        Param(9).Campo = "TxtPlnManES"
        Param(9).Tipo = DbType.String
        Param(9).Valor = Tarefas.TxtTarefa
        Param(10).Campo = "TxtPlnManFR"
        Param(10).Tipo = DbType.String
        Param(10).Valor = Tarefas.TxtTarefa
        Param(11).Campo = "TxtPlnManIT"
        Param(11).Tipo = DbType.String
        Param(11).Valor = Tarefas.TxtTarefa
        Param(12).Campo = "TxtPlnManNO"
        Param(12).Tipo = DbType.String
        Param(12).Valor = Tarefas.TxtTarefa
        Param(13).Campo = "TxtPlnManPL"
        Param(13).Tipo = DbType.String
        Param(13).Valor = Tarefas.TxtTarefa
        Param(14).Campo = "TxtPlnMan"
        Param(14).Tipo = DbType.String
        Param(14).Valor = Tarefas.TxtTarefa
        Param(15).Campo = "TxtPlnManRO"
        Param(15).Tipo = DbType.String
        Param(15).Valor = Tarefas.TxtTarefa
        Param(16).Campo = "TxtPlnManRU"
        Param(16).Tipo = DbType.String
        Param(16).Valor = Tarefas.TxtTarefa
        Param(17).Campo = "TxtPlnManTH"
        Param(17).Tipo = DbType.String
        Param(17).Valor = Tarefas.TxtTarefa
        Param(18).Campo = "TxtPlnManVN"
        Param(18).Tipo = DbType.String
        Param(18).Valor = Tarefas.TxtTarefa
        Param(19).Campo = "NroPlnMan"
        Param(19).Tipo = DbType.Double
        ' NroPlnMan receives the MAX+1 sequence computed above. This is the value the next call
        ' will read back as the maximum.
        Param(19).Valor = ProxTar
        Param(20).Campo = "RlzPlnMan"
        Param(20).Tipo = DbType.Boolean
        Param(20).Valor = False
        Param(21).Campo = "FlgActivo"
        Param(21).Tipo = DbType.Boolean
        Param(21).Valor = True
        Param(22).Campo = "CodTipTrf"
        Param(22).Tipo = DbType.String
        Param(22).Valor = "B"

        ' Forecasts and links for the work order are written only when the task row itself was
        ' inserted. The library copy further down does not depend on this result.
        If DBX.BDInserir("TarefasOts", Param) = True Then
            For Each Prev As NotasPrevisao In Previsoes
                ' A new forecast key is requested for each forecast. A result of -1 skips that
                ' forecast entirely, with no row and no error.
                KeyIntePrev = DBX.CalcularCódigoPrevisãoOT()
                If KeyIntePrev <> -1 Then
                    ' Declaring ParamPräv(16) gives 17 elements, covering indexes 0 to 16.
                    Dim ParamPräv(16) As Functions.Param
                    ParamPräv(0).Campo = "UltAptPrv"
                    ParamPräv(0).Tipo = DbType.Double
                    ParamPräv(0).Valor = KeyIntePrev
                    ParamPräv(1).Campo = "UltAptTrf"
                    ParamPräv(1).Tipo = DbType.Double
                    ParamPräv(1).Valor = KeyIntePlanman
                    ParamPräv(2).Campo = "CodOrdClb"
                    ParamPräv(2).Tipo = DbType.String
                    ParamPräv(2).Valor = CodigoOT
                    ParamPräv(3).Campo = "CodTipReg"
                    ParamPräv(3).Tipo = DbType.String
                    ParamPräv(3).Valor = Prev.TipoPrevisao
                    ParamPräv(4).Campo = "CodEspCld"
                    ParamPräv(4).Tipo = DbType.String
                    ParamPräv(4).Valor = Prev.CodEspecialidade
                    ParamPräv(5).Campo = "NroHorPrv"
                    ParamPräv(5).Tipo = DbType.Double
                    ParamPräv(5).Valor = Prev.MobHH
                    ParamPräv(6).Campo = "CstEspCld"
                    ParamPräv(6).Tipo = DbType.Double
                    ParamPräv(6).Valor = Prev.CstEspecialidade


                    ' The article is loaded so that its description and unit can be copied into
                    ' DscArtigo and UndArtigo. The code, quantity and cost come from the forecast
                    ' itself.
                    Artigo.CodArtigo = Prev.CodArtigo
                    DBX.CarregarArtigo(Artigo, New Parametros.Funcionario)

                    ParamPräv(7).Campo = "CodArtigo"
                    ParamPräv(7).Tipo = DbType.String
                    ParamPräv(7).Valor = Prev.CodArtigo
                    ParamPräv(8).Campo = "DscArtigo"
                    ParamPräv(8).Tipo = DbType.String
                    ParamPräv(8).Valor = Artigo.DscArtigo
                    ParamPräv(9).Campo = "UndArtigo"
                    ParamPräv(9).Tipo = DbType.String
                    ParamPräv(9).Valor = Artigo.UndArtigo
                    ParamPräv(10).Campo = "QtdArtigo"
                    ParamPräv(10).Tipo = DbType.Double
                    ParamPräv(10).Valor = Prev.QtdArtigo
                    ParamPräv(11).Campo = "CstArtigo"
                    ParamPräv(11).Tipo = DbType.Double
                    ParamPräv(11).Valor = Prev.CstArtigo
                    ParamPräv(12).Campo = "CodSrvico"
                    ParamPräv(12).Tipo = DbType.String
                    ParamPräv(12).Valor = Prev.CodServico
                    ParamPräv(13).Campo = "DscSrvico"
                    ParamPräv(13).Tipo = DbType.String
                    ParamPräv(13).Valor = Prev.DscServico
                    ParamPräv(14).Campo = "CodForNcd"
                    ParamPräv(14).Tipo = DbType.String
                    ParamPräv(14).Valor = Prev.CodFornecedor
                    ParamPräv(15).Campo = "ValAptPrv"
                    ParamPräv(15).Tipo = DbType.Double
                    ParamPräv(15).Valor = Prev.CstPrevisto
                    ParamPräv(16).Campo = "CodConta_"
                    ParamPräv(16).Tipo = DbType.String
                    ParamPräv(16).Valor = Prev.CodRubrica
                    ' The return value of BDInserir is ignored here, so a failed forecast insert
                    ' does not stop the loop.
                    DBX.BDInserir("PrevisaoPlan", ParamPräv)
                End If
            Next
            'Documentos
            For Each Docs As URLDoc In Documentos

                ' Each link row for the work order carries the task key and the order code, with
                ' fixed values "N" for FlgImpDef and "P" for CodTipDoc.
                Dim ParamDos(6) As Functions.Param

                ParamDos(0).Campo = "UltAptTrf"
                ParamDos(0).Tipo = DbType.Double
                ParamDos(0).Valor = KeyIntePlanman
                ParamDos(1).Campo = "CodOrdClb"
                ParamDos(1).Tipo = DbType.String
                ParamDos(1).Valor = CodigoOT
                ParamDos(2).Campo = "CodDocMto"
                ParamDos(2).Tipo = DbType.String
                ParamDos(2).Valor = Docs.CodDocMto
                ParamDos(3).Campo = "URLDocMto"
                ParamDos(3).Tipo = DbType.Boolean
                ParamDos(3).Valor = Docs.URLDocMto
                ParamDos(4).Campo = "NomDocMto"
                ParamDos(4).Tipo = DbType.String
                ParamDos(4).Valor = Docs.NomDocMto
                ParamDos(5).Campo = "FlgImpDef"
                ParamDos(5).Tipo = DbType.String
                ParamDos(5).Valor = "N"
                ParamDos(6).Campo = "CodTipDoc"
                ParamDos(6).Tipo = DbType.String
                ParamDos(6).Valor = "P"

                ' As with the forecasts, the insert result is not checked.
                DBX.BDInserir("LinksOts", ParamDos)

            Next
        End If
        ' This is evaluated whether or not the TarefasOts insert above succeeded, so the library
        ' copy can exist without the work-order task.
        If Tarefas.CriarPrep = True Then
            Dim ParamPlanMan(31) As Functions.Param
            Dim KeyInteBibliMan As Integer
            ' The library key is generated separately from KeyIntePlanman. It links the Biblioteca
            ' row to its PrevisaoBiblio and LinksBiblio rows.
            KeyInteBibliMan = DBX.CalcularCódigoPlanManutInterno
            ParamPlanMan(0).Campo = "UltPlnMan"
            ParamPlanMan(0).Tipo = DbType.Double
            ParamPlanMan(0).Valor = KeyInteBibliMan
            ParamPlanMan(1).Campo = "CodPlnMan"
            ParamPlanMan(1).Tipo = DbType.String
            ParamPlanMan(1).Valor = Tarefas.CodTarefa
            ' The task description is repeated into each language-suffixed description column,
            ' just as the text was for the work-order task.
            ParamPlanMan(2).Campo = "DscPlnManBR"
            ParamPlanMan(2).Tipo = DbType.String
            ParamPlanMan(2).Valor = Tarefas.DscTarefa
            ParamPlanMan(3).Campo = "DscPlnManCZ"
            ParamPlanMan(3).Tipo = DbType.String
            ParamPlanMan(3).Valor = Tarefas.DscTarefa
            ParamPlanMan(4).Campo = "DscPlnManEN"
            ParamPlanMan(4).Tipo = DbType.String
            ParamPlanMan(4).Valor = Tarefas.DscTarefa
            ParamPlanMan(5).Campo = "DscPlnManES"
            ParamPlanMan(5).Tipo = DbType.String
            ParamPlanMan(5).Valor = Tarefas.DscTarefa
            ParamPlanMan(6).Campo = "DscPlnManFR"
            ParamPlanMan(6).Tipo = DbType.String
            ParamPlanMan(6).Valor = Tarefas.DscTarefa
            ParamPlanMan(7).Campo = "DscPlnManIT"
            ParamPlanMan(7).Tipo = DbType.String
            ParamPlanMan(7).Valor = Tarefas.DscTarefa
            ParamPlanMan(8).Campo = "DscPlnManNO"
            ParamPlanMan(8).Tipo = DbType.String
            ParamPlanMan(8).Valor = Tarefas.DscTarefa
            ParamPlanMan(9).Campo = "DscPlnManPL"
            ParamPlanMan(9).Tipo = DbType.String
            ParamPlanMan(9).Valor = Tarefas.DscTarefa
            ParamPlanMan(10).Campo = "DscPlnMan"
            ParamPlanMan(10).Tipo = DbType.String
            ParamPlanMan(10).Valor = Tarefas.DscTarefa
            ParamPlanMan(11).Campo = "DscPlnManRO"
            ParamPlanMan(11).Tipo = DbType.String
            ParamPlanMan(11).Valor = Tarefas.DscTarefa
            ParamPlanMan(12).Campo = "DscPlnManRU"
            ParamPlanMan(12).Tipo = DbType.String
            ParamPlanMan(12).Valor = Tarefas.DscTarefa
            ParamPlanMan(13).Campo = "DscPlnManTH"
            ParamPlanMan(13).Tipo = DbType.String
            ParamPlanMan(13).Valor = Tarefas.DscTarefa
            ParamPlanMan(14).Campo = "DscPlnManVN"
            ParamPlanMan(14).Tipo = DbType.String
            ParamPlanMan(14).Valor = Tarefas.DscTarefa
            ParamPlanMan(15).Campo = "CodTipObj"
            ParamPlanMan(15).Tipo = DbType.String
            ParamPlanMan(15).Valor = ""
            ParamPlanMan(16).Campo = "TdmPlnMan"
            ParamPlanMan(16).Tipo = DbType.Double
            ParamPlanMan(16).Valor = Tarefas.TDMTarefa
            ParamPlanMan(17).Campo = "TxtPlnManBR"
            ParamPlanMan(17).Tipo = DbType.String
            ParamPlanMan(17).Valor = Tarefas.TxtTarefa
            ParamPlanMan(18).Campo = "TxtPlnManCZ"
            ParamPlanMan(18).Tipo = DbType.String
            ParamPlanMan(18).Valor = Tarefas.TxtTarefa
            ParamPlanMan(19).Campo = "TxtPlnManEN"
            ParamPlanMan(19).Tipo = DbType.String
            ParamPlanMan(19).Valor = Tarefas.TxtTarefa
            ParamPlanMan(20).Campo = "TxtPlnManES"
            ParamPlanMan(20).Tipo = DbType.String
            ParamPlanMan(20).Valor = Tarefas.TxtTarefa
            ParamPlanMan(21).Campo = "TxtPlnManFR"
            ParamPlanMan(21).Tipo = DbType.String
            ParamPlanMan(21).Valor = Tarefas.TxtTarefa
            ParamPlanMan(22).Campo = "TxtPlnManIT"
            ParamPlanMan(22).Tipo = DbType.String
            ParamPlanMan(22).Valor = Tarefas.TxtTarefa
            ParamPlanMan(23).Campo = "TxtPlnManNO"
            ParamPlanMan(23).Tipo = DbType.String
            ParamPlanMan(23).Valor = Tarefas.TxtTarefa
            ParamPlanMan(24).Campo = "TxtPlnManPL"
            ParamPlanMan(24).Tipo = DbType.String
            ParamPlanMan(24).Valor = Tarefas.TxtTarefa
            ParamPlanMan(25).Campo = "TxtPlnMan"
            ParamPlanMan(25).Tipo = DbType.String
            ParamPlanMan(25).Valor = Tarefas.TxtTarefa
            ParamPlanMan(26).Campo = "TxtPlnManRO"
            ParamPlanMan(26).Tipo = DbType.String
            ParamPlanMan(26).Valor = Tarefas.TxtTarefa
            ParamPlanMan(27).Campo = "TxtPlnManRU"
            ParamPlanMan(27).Tipo = DbType.String
            ParamPlanMan(27).Valor = Tarefas.TxtTarefa
            ParamPlanMan(28).Campo = "TxtPlnManTH"
            ParamPlanMan(28).Tipo = DbType.String
            ParamPlanMan(28).Valor = Tarefas.TxtTarefa
            ParamPlanMan(29).Campo = "TxtPlnManVN"
            ParamPlanMan(29).Tipo = DbType.String
            ParamPlanMan(29).Valor = Tarefas.TxtTarefa
            ParamPlanMan(30).Campo = "CodTipPrd"
            ParamPlanMan(30).Tipo = DbType.String
            ParamPlanMan(30).Valor = ""
            ParamPlanMan(31).Campo = "CriPlnMan"
            ParamPlanMan(31).Tipo = DbType.Double
            ParamPlanMan(31).Valor = 2
            ' Library forecasts and links are written only if the Biblioteca row was inserted.
            If DBX.BDInserir("Biblioteca", ParamPlanMan) = True Then
                For Each Prev As NotasPrevisao In Previsoes

                    ' The library forecast omits CodOrdClb, DscArtigo and UndArtigo, so no article
                    ' lookup is done here. That gives 14 elements, indexes 0 to 13.
                    Dim ParamPräv(13) As Functions.Param
                    ' The forecast key is computed per library entry from KeyInteBibliMan. Unlike
                    ' the work-order loop, no -1 check is made before inserting.
                    KeyIntePrev = DBX.CalcularCódigoPrevisãoBiblioteca(KeyInteBibliMan)
                    ParamPräv(0).Campo = "UltAptPrv"
                    ParamPräv(0).Tipo = DbType.Double
                    ParamPräv(0).Valor = KeyIntePrev
                    ParamPräv(1).Campo = "UltPlnMan"
                    ParamPräv(1).Tipo = DbType.Double
                    ParamPräv(1).Valor = KeyInteBibliMan
                    ParamPräv(2).Campo = "CodTipReg"
                    ParamPräv(2).Tipo = DbType.String
                    ParamPräv(2).Valor = Prev.TipoPrevisao
                    ParamPräv(3).Campo = "CodEspCld"
                    ParamPräv(3).Tipo = DbType.String
                    ParamPräv(3).Valor = Prev.CodEspecialidade
                    ParamPräv(4).Campo = "NroHorPrv"
                    ParamPräv(4).Tipo = DbType.Double
                    ParamPräv(4).Valor = Prev.MobHH
                    ParamPräv(5).Campo = "CstEspCld"
                    ParamPräv(5).Tipo = DbType.Double
                    ParamPräv(5).Valor = Prev.CstEspecialidade
                    ParamPräv(6).Campo = "CodArtigo"
                    ParamPräv(6).Tipo = DbType.String
                    ParamPräv(6).Valor = Prev.CodArtigo
                    ParamPräv(7).Campo = "QtdArtigo"
                    ParamPräv(7).Tipo = DbType.Double
                    ParamPräv(7).Valor = Prev.QtdArtigo
                    ParamPräv(8).Campo = "CstArtigo"
                    ParamPräv(8).Tipo = DbType.Double
                    ParamPräv(8).Valor = Prev.CstArtigo
                    ParamPräv(9).Campo = "CodSrvico"
                    ParamPräv(9).Tipo = DbType.String
                    ParamPräv(9).Valor = Prev.CodServico
                    ParamPräv(10).Campo = "DscSrvico"
                    ParamPräv(10).Tipo = DbType.String
                    ParamPräv(10).Valor = Prev.DscServico
                    ParamPräv(11).Campo = "CodForNcd"
                    ParamPräv(11).Tipo = DbType.String
                    ParamPräv(11).Valor = Prev.CodFornecedor
                    ParamPräv(12).Campo = "ValAptPrv"
                    ParamPräv(12).Tipo = DbType.Double
                    ParamPräv(12).Valor = Prev.CstPrevisto
                    ParamPräv(13).Campo = "CodConta_"
                    ParamPräv(13).Tipo = DbType.String
                    ParamPräv(13).Valor = Prev.CodRubrica
                    DBX.BDInserir("PrevisaoBiblio", ParamPräv)
                Next
                ' Library links carry only the library key and the document fields, without the
                ' order code or the fixed flag columns used in LinksOts.
                For Each Docs As URLDoc In Documentos

                    Dim ParamDos(3) As Functions.Param
                    ParamDos(0).Campo = "UltPlnMan"
                    ParamDos(0).Tipo = DbType.Double
                    ParamDos(0).Valor = KeyInteBibliMan
                    ParamDos(1).Campo = "CodDocMto"
                    ParamDos(1).Tipo = DbType.String
                    ParamDos(1).Valor = Docs.CodDocMto
                    ParamDos(2).Campo = "URLDocMto"
                    ParamDos(2).Tipo = DbType.Boolean
                    ParamDos(2).Valor = Docs.URLDocMto
                    ParamDos(3).Campo = "NomDocMto"
                    ParamDos(3).Tipo = DbType.String
                    ParamDos(3).Valor = Docs.NomDocMto

                    DBX.BDInserir("LinksBiblio", ParamDos)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the latest end moment over all 'H' rows of the order in Cadap. Each row's end comes
    ''' from its date, start time, end time and TotMaobra hours. With no rows or no usable row, the
    ''' result is Nothing, which is DateTime.MinValue.
    ''' </summary>
    Public Function LerOTDataFim(ByVal CodOT As String) As Date
        Dim SQL As String = String.Empty
        ' Nothing for a DateTime is DateTime.MinValue, so the first real end found is always
        ' greater and replaces it.
        Dim DataFim As DateTime = Nothing
        Dim DataTemp As DateTime = Nothing
        Dim MyDBX As New Functions

        MyDBX.Produto = Produto
        ' Only records with CodTipReg 'H' take part in the calculation.
        SQL = "SELECT DatAptReg, HorIniMab, MinIniMab, HorFimMab, MinFimMab, TotMaobra FROM Cadap WHERE CodOrdClb = '" & MyDBX.FixString(CodOT) & "' AND CodTipReg = 'H'"
        Using DS As DataSet = MyDBX.BDSelect(SQL)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then

                ' An exception in any row ends the whole loop, and the function returns the latest
                ' end gathered up to that row.
                Try
                    For Each row As DataRow In DS.Tables(0).Rows
                        ' This resets the value per row, so a row with a null DatAptReg
                        ' contributes nothing at the comparison below.
                        DataTemp = Nothing
                        If row.IsNull("DatAptReg") = False Then
                            DataTemp = CDate(row("DatAptReg"))
                            ' The time part of DatAptReg is dropped, so the time of day comes only
                            ' from the hour and minute columns.
                            DataTemp = DataTemp.Date
                            If row.IsNull("HorIniMab") = False Then
                                If row.IsNull("MinIniMab") = False Then
                                    ' The start is rebuilt by joining the date text with "HH:mm"
                                    ' and parsing it with CDate. This relies on the current
                                    ' culture formatting and parsing the date the same way. A
                                    ' missing minute defaults to ":00".
                                    DataTemp = CDate(DataTemp & " " & CInt(row("HorIniMab")).ToString("00") & ":" & CInt(row("MinIniMab")).ToString("00"))
                                Else
                                    DataTemp = CDate(DataTemp & " " & CInt(row("HorIniMab")).ToString("00") & ":00")

                                End If
                            End If
                            ' TotMaobra is treated as a number of hours added to the start.
                            If row.IsNull("TotMaobra") = False AndAlso IsNumeric(row("TotMaobra")) Then
                                ' This branch applies only when start plus TotMaobra lands on a
                                ' later day. Example: a start of 22:30 with 3 hours gives 01:30 on
                                ' the next day.
                                If DataTemp.Date <> DataTemp.AddHours(row("TotMaobra")).Date Then
                                    DataTemp = DataTemp.AddHours(row("TotMaobra"))
                                    ' Seconds and smaller units from the hour addition are
                                    ' dropped, keeping only the hour and minute.
                                    DataTemp = DataTemp.Date.AddHours(DataTemp.Hour).AddMinutes(DataTemp.Minute)
                                    ' If the stored end time disagrees with the computed one, the
                                    ' stored time wins, but on the computed, later day. In the
                                    ' example, HorFimMab 2 and MinFimMab 0 give 02:00 on the next
                                    ' day. Stored 1 and 30 keep 01:30.
                                    If (row.IsNull("HorFimMab") = False AndAlso row.IsNull("MinFimMab") = False AndAlso (DataTemp.Hour <> CDbl(row("HorFimMab")) OrElse DataTemp.Minute <> CDbl(row("MinFimMab")))) Then
                                        DataTemp = DataTemp.Date
                                        DataTemp = DataTemp.AddHours(row("HorFimMab"))
                                        DataTemp = DataTemp.AddMinutes(row("MinFimMab"))
                                    End If
                                    ' This skips the same-day end logic below, which would
                                    ' otherwise put the end time back on the start date.
                                    GoTo CollecFinal
                                End If
                            End If

                            ' In the same-day case an explicit end hour takes precedence. The end
                            ' is that hour and minute on the start date, with the minute
                            ' defaulting to 00.
                            If row.IsNull("HorFimMab") = False AndAlso IsNumeric(row("HorFimMab")) Then
                                If row.IsNull("MinFimMab") = False AndAlso IsNumeric(row("MinFimMab")) Then
                                    DataTemp = CDate(DataTemp.Date & " " & CInt(row("HorFimMab")).ToString("00") & ":" & CInt(row("MinFimMab")).ToString("00"))
                                Else
                                    DataTemp = CDate(DataTemp.Date & " " & CInt(row("HorFimMab")).ToString("00") & ":00")
                                End If
                            ElseIf row.IsNull("TotMaobra") = False AndAlso IsNumeric(row("TotMaobra")) Then
                                DataTemp = DataTemp.AddHours(row("TotMaobra"))

                            End If
                        End If
CollecFinal:
                        ' This keeps the maximum across rows and ignores rows that produced no
                        ' date.
                        If DataTemp <> Nothing AndAlso DataFim < DataTemp Then
                            DataFim = DataTemp
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
            DS.Clear()
        End Using
        LerOTDataFim = DataFim
    End Function

    ''' <summary>
    ''' Returns the earliest start moment over the order's 'H' rows in Cadap, built from DatAptReg
    ''' plus HorIniMab/MinIniMab. If nothing usable is found, the result stays DateTime.MaxValue, so
    ''' callers must test for that value rather than Nothing.
    ''' </summary>
    Public Function LerOTDataInicio(ByVal CodOT As String) As Date
        Dim SQL As String = String.Empty
        ' MaxValue serves as the "no start yet" marker, so any real start is smaller and replaces
        ' it.
        Dim DataInicio As DateTime = DateTime.MaxValue
        Dim DataTemp As DateTime = Nothing
        Dim MyDBX As New Functions

        MyDBX.Produto = Produto
        SQL = "SELECT DatAptReg, HorIniMab, MinIniMab FROM Cadap WHERE CodOrdClb = '" & MyDBX.FixString(CodOT) & "' AND CodTipReg = 'H'"
        Using DS As DataSet = MyDBX.BDSelect(SQL)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    DataInicio = DateTime.MaxValue
                    For Each row As DataRow In DS.Tables(0).Rows
                        ' A row with a null DatAptReg keeps MaxValue and is skipped by the
                        ' comparison below.
                        DataTemp = DateTime.MaxValue
                        If row.IsNull("DatAptReg") = False Then
                            DataTemp = CDate(row("DatAptReg"))
                            DataTemp = DataTemp.Date
                            If row.IsNull("HorIniMab") = False Then
                                If row.IsNull("MinIniMab") = False Then
                                    ' The start is built the same way as in LerOTDataFim: the date
                                    ' text joined with "HH:mm" and parsed by CDate, with the
                                    ' minute defaulting to 00. A missing hour leaves midnight of
                                    ' that date.
                                    DataTemp = CDate(DataTemp & " " & CInt(row("HorIniMab")).ToString("00") & ":" & CInt(row("MinIniMab")).ToString("00"))
                                Else
                                    DataTemp = CDate(DataTemp & " " & CInt(row("HorIniMab")).ToString("00") & ":00")
                                End If
                            End If

                        End If
                        ' This keeps the minimum across rows. As in LerOTDataFim, an exception
                        ' stops the loop and returns the value found so far.
                        If DataTemp <> DateTime.MaxValue AndAlso DataInicio > DataTemp Then
                            DataInicio = DataTemp
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
            DS.Clear()
        End Using
        LerOTDataInicio = DataInicio
    End Function

    ''' <summary>
    ''' Appends one row to CalibraLog recording the work order, the moment, a record code and the
    ''' employee. The insert result is not returned to the caller.
    ''' </summary>
    Public Sub LogOT(ByVal CodOT As String, ByVal Data As Date, ByVal CodRegisto As String, _
                          ByVal CodFuncionario As String)
        Dim ControleDB As New Functions
        ControleDB.Produto = Produto
        Dim param(3) As Functions.Param
        param(0).Campo = "CodOrdClb"
        param(0).Tipo = DbType.String
        param(0).Valor = CodOT
        param(1).Campo = "DatAptLog"
        param(1).Tipo = DbType.DateTime
        param(1).Valor = Data
        param(2).Campo = "CodAptLog"
        param(2).Tipo = DbType.String
        param(2).Valor = CodRegisto
        param(3).Campo = "CodFunCnr"
        param(3).Tipo = DbType.String
        param(3).Valor = CodFuncionario
        ControleDB.BDInserir("CalibraLog", param)
    End Sub

    ''' <summary>
    ''' Appends one row to PTsLog for a request number, with the same moment, record code and
    ''' employee columns that LogOT uses for work orders.
    ''' </summary>
    Public Sub LogPT(ByVal NroPedido As String, ByVal Data As Date, ByVal CodRegisto As String, _
                          ByVal CodFuncionario As String)
        Dim ControleDB As New Functions
        ControleDB.Produto = Produto
        Dim param(3) As Functions.Param
        param(0).Campo = "NroPedTrb"
        param(0).Tipo = DbType.String
        param(0).Valor = NroPedido
        param(1).Campo = "DatAptLog"
        param(1).Tipo = DbType.DateTime
        param(1).Valor = Data
        param(2).Campo = "CodAptLog"
        param(2).Tipo = DbType.String
        param(2).Valor = CodRegisto
        param(3).Campo = "CodFunCnr"
        param(3).Tipo = DbType.String
        param(3).Valor = CodFuncionario
        ControleDB.BDInserir("PTsLog", param)
    End Sub

    ''' <summary>
    ''' Ensures a CalibraPTs row links this work order to this request. It returns True when the
    ''' link already existed or was just inserted, and False only when the insert fails.
    ''' </summary>
    Public Function VerificarCalibraPTS(ByVal CodOT As String, ByVal CodPedido As String) As Boolean
        Dim SQL As String = String.Empty
        Dim DBX As New Functions
        Dim Param(1) As Functions.Param
        Dim Existe As Boolean = False
        DBX.Produto = Produto

        ' Both values pass through FixString before being placed in quotes. Any returned row
        ' counts as the link existing.
        SQL = "SELECT CodOrdClb FROM CalibraPTs WHERE CodOrdClb = '" & DBX.FixString(CodOT) & "' AND NroPedTrb = '" & DBX.FixString(CodPedido) & "'"
        Using ds As DataSet = DBX.BDSelect(SQL)
            If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Existe = True
            End If
            ds.Clear()
        End Using
        ' The row is inserted only when missing, so repeated calls with the same pair do not add
        ' duplicates through this method.
        If Existe = False Then
            Param(0).Campo = "NroPedTrb"
            Param(0).Tipo = DbType.String
            Param(0).Valor = CodPedido
            Param(1).Campo = "CodOrdClb"
            Param(1).Tipo = DbType.String
            Param(1).Valor = CodOT
            ' The BDInserir result becomes the return value directly.
            Existe = DBX.BDInserir("CalibraPTs", Param)
        End If

        VerificarCalibraPTS = Existe
    End Function

End Class
