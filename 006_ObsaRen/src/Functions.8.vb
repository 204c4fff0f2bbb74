' Works out the next free sequence number for several tables, an object's monthly energy
' consumption, and an article's stock and average cost. Most numbering methods read MAX of a
' counter column through BDSelect and add one, so an empty table or a null maximum yields 1. The
' consumption routine spreads the difference between consecutive meter readings evenly over the
' days between them, sums the days by month and writes the results with BDActualizar. The cost
' routines replay stock movements in date order, keeping a running quantity and a weighted average
' cost. Several methods assign DS, which is not declared locally, so that data set is state held
' outside the method.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.DirectoryServices.AccountManagement
Imports System.Net.Mail
Imports System.Security.Cryptography


Partial Public Class Functions

    ''' <summary>
    ''' Numbers tasks separately within each sheet. Example: if the sheet's tasks hold 1, 2 and 5,
    ''' the maximum is 5 and the result is 6. If there are no tasks, or reading the value throws
    ''' (the exception is swallowed), the result is 1.
    ''' </summary>
    Public Function CalcularCódigoTarefasFicha(ByVal CodFicha As Integer) As Integer
        Dim _Cod As Integer = 0
        Dim Co As String = String.Empty

        ' CodFicha is an Integer, so it is joined into the query without quotes or escaping.
        Co = "SELECT MAX(UltAptTrf) AS Total FROM TarefasFicha WHERE UltAptFic = " & CodFicha
        DS = BDSelect(Co)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If Not DS.Tables(0).Rows(0).IsNull("Total") Then _Cod = DS.Tables(0).Rows(0).Item("Total")
                Catch ex As Exception
                End Try
            End If
        End If
        ' Empties the data set, which lives outside this method; the value has already been copied
        ' into _Cod.
        DS.Clear()

        ' Turns the last used number into the next free one, and the 0 left by an empty or null
        ' result into 1.
        _Cod += 1

        Return _Cod
    End Function

    ''' <summary>
    ''' Uses the same scheme as the sheet numbering, but keyed by the work-order code, which is
    ''' escaped with FixString and quoted as a string.
    ''' </summary>
    Public Function CalcularCódigoTarefasOT(ByVal CodOT As String) As Integer
        Dim _Cod As Integer = 0
        Dim Co As String = String.Empty

        Co = "SELECT MAX(UltAptTrf) AS Total FROM TarefasOts WHERE CodOrdClb = '" & FixString(CodOT) & "'"
        DS = BDSelect(Co)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If Not DS.Tables(0).Rows(0).IsNull("Total") Then _Cod = DS.Tables(0).Rows(0).Item("Total")
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        _Cod += 1

        Return _Cod
    End Function

    ''' <summary>
    ''' Delegates to CalcularCodigo with the counter column and its table.
    ''' </summary>
    Public Function CalcularCódigoProjecto() As Integer
        Return CalcularCodigo("UltPrjeto", "Projectos")
    End Function

    ''' <summary>
    ''' Each project type has its own sequence starting at 1. The maximum of UltTipPrj is taken only
    ''' among projects of that type.
    ''' </summary>
    Public Function CalcularCódigoProjectoTipo(CodTipoProjecto As String) As Integer
        Dim _Cod As Integer = 0
        Dim Co As String = String.Empty

        Co = "SELECT MAX(UltTipPrj) AS Total FROM Projectos WHERE CodTipPrj = '" & FixString(CodTipoProjecto) & "'"
        DS = BDSelect(Co)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If Not DS.Tables(0).Rows(0).IsNull("Total") Then _Cod = DS.Tables(0).Rows(0).Item("Total")
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        _Cod += 1

        Return _Cod
    End Function

    ''' <summary>
    ''' A single sequence over the whole Cadap table, with no filter; an empty table gives 1.
    ''' </summary>
    Public Function CalcularCódigoRegisto() As Integer
        Dim _CodRegisto As Integer = 0
        Dim Co As String = String.Empty

        Co = "SELECT MAX(UltAptReg) AS Total FROM Cadap"

        DS = BDSelect(Co)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If Not DS.Tables(0).Rows(0).IsNull("Total") Then _CodRegisto = DS.Tables(0).Rows(0).Item("Total")
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        _CodRegisto += 1

        Return _CodRegisto
    End Function

    ''' <summary>
    ''' A sequence separate from Cadap, computed the same way over CadapPonto.
    ''' </summary>
    Public Function CalcularCódigoRegistoPonto() As Integer
        Dim _CodRegisto As Integer = 0
        Dim Co As String = String.Empty

        Co = "SELECT MAX(UltAptReg) AS Total FROM CadapPonto"

        DS = BDSelect(Co)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If Not DS.Tables(0).Rows(0).IsNull("Total") Then _CodRegisto = DS.Tables(0).Rows(0).Item("Total")
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        _CodRegisto += 1

        Return _CodRegisto
    End Function

    ''' <summary>
    ''' Next UltAptTmp over all of TempoFunc; 1 when the table is empty.
    ''' </summary>
    Public Function CalcularCódigoTempoFunc() As Integer
        Dim _Cod As Integer = 0
        Dim Co As String = String.Empty

        Co = "SELECT MAX(UltAptTmp) AS Total FROM TempoFunc"
        DS = BDSelect(Co)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If Not DS.Tables(0).Rows(0).IsNull("Total") Then _Cod = DS.Tables(0).Rows(0).Item("Total")
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        _Cod += 1

        Return _Cod
    End Function

    ''' <summary>
    ''' The same scheme over TempoReq, whose sequence is independent of TempoFunc.
    ''' </summary>
    Public Function CalcularCódigoTempoReq() As Integer
        Dim _Cod As Integer = 0
        Dim Co As String = String.Empty

        Co = "SELECT MAX(UltAptTmp) AS Total FROM TempoReq"
        DS = BDSelect(Co)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If Not DS.Tables(0).Rows(0).IsNull("Total") Then _Cod = DS.Tables(0).Rows(0).Item("Total")
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()

        _Cod += 1

        Return _Cod
    End Function

    ''' <summary>
    ''' Numbers requisitions or orders separately for each type code.
    ''' </summary>
    Public Function CalcularCódigoTipoEncomenda(CodTipoEncomenda As String) As Integer
        Dim _Cod As Integer = 0
        Dim Co As String = String.Empty


        Co = "SELECT MAX(NroRqcEnc) AS Total FROM ReqEnc WHERE CodTipRqc = '" & FixString(CodTipoEncomenda) & "'"

        DS = BDSelect(Co)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    ' CInt converts the maximum explicitly; a null maximum becomes 0, which the
                    ' increment below turns into 1.
                    _Cod = If(Not DS.Tables(0).Rows(0).IsNull("Total"), CInt(DS.Tables(0).Rows(0).Item("Total")), 0)
                Catch ex As Exception
                End Try
            End If
        End If

        DS.Clear()

        _Cod += 1

        Return _Cod
    End Function

    ''' <summary>
    ''' Unlike the other numbering methods, this returns MAX(UltTrbPnd) as it is, with no increment.
    ''' The result is therefore the last used number, or 0 when the table is empty or the read
    ''' fails.
    ''' </summary>
    Public Function CalcularCódigoTrabPendente() As Integer
        Dim _Cod As Integer = 0
        Dim Co As String = String.Empty

        Co = "SELECT MAX(UltTrbPnd) AS Total FROM TrabPendente"
        ' This local DS shadows the outer data set, so this method leaves that data set untouched.
        ' Using disposes the local one when the block ends.
        Using DS As DataSet = BDSelect(Co)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Try
                        _Cod = If(Not DS.Tables(0).Rows(0).IsNull("Total"), CInt(DS.Tables(0).Rows(0).Item("Total")), 0)
                    Catch ex As Exception
                    End Try
                End If
            End If
            DS.Clear()
        End Using

        ' No increment is applied here, so the caller receives the highest existing value.
        Return _Cod
    End Function

    Public Function CalcularCódigoTransferencia() As Integer

        ' Delegates to CalcularCodigo with the transfer counter column and table.
        Return CalcularCodigo("UltTrfcia", "Transferencias")
    End Function

    Public Function CalcularCódigoUnidadeReferencia() As Integer
        ' Delegates to CalcularCodigo with the reference-unit counter column and table.
        Return CalcularCodigo("UltUndRef", "UnidadeVal")
    End Function


    ''' <summary>
    ''' Reads the object's readings of type A or F, in either case, in date order, and walks
    ''' consecutive pairs. Each pair gives a daily rate, (later reading − earlier reading) / days
    ''' between them, which is written into every day slot the pair covers, clamped to the analysis
    ''' year. The day slots are then summed per month and for the year. Each of these 13 sums
    ''' produces quantity, cost (× Custo) and Kgep (× Kgep) columns, which are written to the
    ''' GestEngContador row for this analysis and object.
    ''' </summary>
    Public Sub CalcularConsumoMensalObjecto(ByRef Análise As AnlEnergética)
        Dim Co As String = String.Empty
        Dim d As Date = Nothing
        ' _Dias is indexed by day offset from 1 January of the analysis year: 0 is 1 January and
        ' 364 is 31 December in a common year.
        Dim _Dias(365) As Double, _ConsumoDia As Double = 0
        Dim _Dia As Integer = 0, _Mes As Integer = 0, _Mês As Integer = 1, _Pos As Integer = 0
        ' Holds indices 0 to 38, filled in order as three columns for each month from January to
        ' December, then three for the annual total.
        Dim _SQL(38) As Param '<< reservado espaço para 13 meses de dados

        Dim _Reg1 As ConsumoMensal, _Reg2 As ConsumoMensal, _TS As TimeSpan
        ' Indices 1 to 12 hold each month's consumption and 13 holds the year's total; index 0 is
        ' not used.
        Dim _TMês(13) As Double

        '
        '+ Gerar o consumo de todos os dias do ano em causa.
        '
        Co = "SELECT UltAptReg, DatAptReg, ObjRegAtu FROM Cadap WHERE (CodTipReg = 'A' OR CodTipReg = 'a' OR CodTipReg = 'F' OR CodTipReg = 'f') AND CodObjeto = '" & FixString(Análise.CodObjecto) & "' ORDER BY DatAptReg"

        DS = BDSelect(Co)
        If DS.Tables.Count <> 0 Then
            ' At least two readings are needed, since consumption comes only from the difference
            ' between consecutive readings.
            If DS.Tables(0).Rows.Count >= 2 Then
                Try
                    ' Here _Mes is a row index: each pass pairs row _Mes with row _Mes + 1.
                    For _Mes = 0 To DS.Tables(0).Rows.Count - 2
                        With DS.Tables(0).Rows(_Mes)
                            If Not .IsNull("UltAptReg") Then
                                _Reg1.CodRegisto = .Item("UltAptReg")
                            Else
                                ' A missing field becomes -1 or Nothing; the check before the rate
                                ' calculation then leaves that pair's rate at 0.
                                _Reg1.CodRegisto = -1
                            End If
                            If Not .IsNull("DatAptReg") Then
                                _Reg1.Data = .Item("DatAptReg")
                            Else
                                _Reg1.Data = Nothing
                            End If
                            If Not .IsNull("ObjRegAtu") Then
                                _Reg1.Registo = .Item("ObjRegAtu")
                            Else
                                _Reg1.Registo = -1
                            End If

                            ' Runs on the first row only. If the first reading falls after 1
                            ' January, the lower clamp moves to the first day of the following
                            ' month. Example: a first reading on 15 March gives _Mês = 4, so no
                            ' consumption is placed before 1 April. A first reading in December
                            ' stops the loop, leaving every month at 0.
                            If _Mes = 0 Then
                                d = New Date(Análise.Ano, 1, 1)
                                If _Reg1.Data.Date > d Then
                                    _Mês = _Reg1.Data.Month
                                    If _Mês = 12 Then Exit For
                                    _Mês += 1
                                End If
                            End If
                        End With
                        With DS.Tables(0).Rows(_Mes + 1)
                            If Not .IsNull("UltAptReg") Then
                                _Reg2.CodRegisto = .Item("UltAptReg")
                            Else
                                _Reg2.CodRegisto = -1
                            End If
                            If Not .IsNull("DatAptReg") Then
                                _Reg2.Data = .Item("DatAptReg")
                            Else
                                _Reg2.Data = Nothing
                            End If
                            If Not .IsNull("ObjRegAtu") Then
                                _Reg2.Registo = .Item("ObjRegAtu")
                            Else
                                _Reg2.Registo = -1
                            End If

                            d = New Date(Análise.Ano + 1, 1, 1)  '+ 1º dia do ano seguinte
                            ' Rows are ordered by date, so once the earlier reading is past 1
                            ' January of the next year, every later pair is too.
                            If _Reg1.Data > d Then Exit For  '+ Já passou o ano de análise
                        End With
                        '
                        '*Só contabiliza se houver dados para calcular o consumo.
                        '
                        _ConsumoDia = 0  '> se Data=Nothing continua a 0
                        ' Example: 1000 on 1 March and 1300 on 31 March give 300 / 30 = 10 per
                        ' day. Two readings with the same timestamp give TotalDays = 0, and the
                        ' rate stays 0 to avoid dividing by zero.
                        If _Reg1.Data <> Nothing And _Reg1.Registo <> -1 And _Reg2.Data <> Nothing And _Reg2.Registo <> -1 Then
                            _TS = _Reg2.Data - _Reg1.Data
                            If _TS.TotalDays <> 0 Then
                                _ConsumoDia = (_Reg2.Registo - _Reg1.Registo) / _TS.TotalDays
                            End If
                        End If
                        '
                        '+ Repor a data do registo 1 caso seja anterior ao 1º dia do mês; no caso dos registos de Novembro
                        '  a Janeiro do ano anterior ajusta ao dia anterior 1/1/ano de análise.
                        d = New Date(Análise.Ano, _Mês, 1)
                        ' A pair lying wholly before the lower clamp has both dates moved to d.
                        ' The dates are then equal, so the distribution step skips that pair.
                        If _Reg1.Data < d Then _Reg1.Data = d
                        '
                        '+ Repor a data do registo 2 caso seja anterior ao 1º dia do mês.
                        If _Reg2.Data < d Then _Reg2.Data = d
                        '
                        '+ Repor a data do registo 2 caso seja posterior ao último dia do ano.
                        d = New Date(Análise.Ano + 1, 1, 1)  '+ 1º dia do ano seguinte
                        ' Clamping at 1 January of the next year keeps the day range from running
                        ' far past the end of _Dias.
                        If _Reg2.Data > d Then _Reg2.Data = d
                        '
                        '+ Se a separação entre as 2 leituras é > 1 dia então distribuir 'ConsumoDia'; valor constante
                        '  por todos os dias intervenientes.
                        d = New Date(Análise.Ano, 1, 1)
                        ' Both ends of the range are inclusive. A boundary day shared by two
                        ' consecutive pairs therefore ends up with the later pair's rate.
                        If _Reg1.Data <> _Reg2.Data Then  '+ Data1=Data2=Nothing
                            ' ToOADate returns a Double, which is converted to the Integer loop
                            ' variable. A reading that carries a time of day can therefore round
                            ' to a neighbouring day.
                            For _Dia = _Reg1.Data.ToOADate To _Reg2.Data.ToOADate
                                ' The slot is the serial day number minus that of 1 January.
                                ' Example: 3 February gives slot 33.
                                _Dias(_Dia - CInt(d.ToOADate)) = _ConsumoDia
                            Next
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
        End If
        DS.Clear()
        '
        '+ Calcular o consumo de cada mês.
        For _Mes = 1 To 12
            ' DaysInMonth handles February in leap years, so each month sums exactly its own days.
            For _Dia = 1 To Date.DaysInMonth(Análise.Ano, _Mes)
                d = New Date(Análise.Ano, _Mes, _Dia)
                ' Days are counted from 1 January, so this is the same offset the distribution
                ' loop used to fill _Dias.
                _Pos = d.ToOADate - New Date(Análise.Ano, 1, 1).ToOADate '+ máximo=365
                _TMês(_Mes) += _Dias(_Pos)
            Next
            ' The annual total is built from the monthly sums, so it always equals their sum.
            _TMês(13) += _TMês(_Mes) '+ acumulado
        Next

        ' Example for a month: 310 units with Custo 0.15 gives a cost column of 46.5. The Kgp
        ' column is the same quantity multiplied by Kgep instead.
        Dim n As Integer = 0
        _SQL(n).Campo = "JanObjCns" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(1)
        n += 1
        _SQL(n).Campo = "JanObjCst" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(1) * Análise.Custo
        n += 1
        _SQL(n).Campo = "JanObjKgp" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(1) * Análise.Kgep
        n += 1
        _SQL(n).Campo = "FevObjCns" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(2)
        n += 1
        _SQL(n).Campo = "FevObjCst" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(2) * Análise.Custo
        n += 1
        _SQL(n).Campo = "FevObjKgp" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(2) * Análise.Kgep
        n += 1
        _SQL(n).Campo = "MarObjCns" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(3)
        n += 1
        _SQL(n).Campo = "MarObjCst" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(3) * Análise.Custo
        n += 1
        _SQL(n).Campo = "MarObjKgp" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(3) * Análise.Kgep
        n += 1
        _SQL(n).Campo = "AbrObjCns" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(4)
        n += 1
        _SQL(n).Campo = "AbrObjCst" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(4) * Análise.Custo
        n += 1
        _SQL(n).Campo = "AbrObjKgp" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(4) * Análise.Kgep
        n += 1
        _SQL(n).Campo = "MaiObjCns" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(5)
        n += 1
        _SQL(n).Campo = "MaiObjCst" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(5) * Análise.Custo
        n += 1
        _SQL(n).Campo = "MaiObjKgp" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(5) * Análise.Kgep
        n += 1
        _SQL(n).Campo = "JunObjCns" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(6)
        n += 1
        _SQL(n).Campo = "JunObjCst" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(6) * Análise.Custo
        n += 1
        _SQL(n).Campo = "JunObjKgp" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(6) * Análise.Kgep
        n += 1
        _SQL(n).Campo = "JulObjCns" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(7)
        n += 1
        _SQL(n).Campo = "JulObjCst" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(7) * Análise.Custo
        n += 1
        _SQL(n).Campo = "JulObjKgp" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(7) * Análise.Kgep
        n += 1
        _SQL(n).Campo = "AgoObjCns" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(8)
        n += 1
        _SQL(n).Campo = "AgoObjCst" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(8) * Análise.Custo
        n += 1
        _SQL(n).Campo = "AgoObjKgp" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(8) * Análise.Kgep
        n += 1
        _SQL(n).Campo = "SetObjCns" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(9)
        n += 1
        _SQL(n).Campo = "SetObjCst" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(9) * Análise.Custo
        n += 1
        _SQL(n).Campo = "SetObjKgp" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(9) * Análise.Kgep
        n += 1
        _SQL(n).Campo = "OutObjCns" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(10)
        n += 1
        _SQL(n).Campo = "OutObjCst" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(10) * Análise.Custo
        n += 1
        _SQL(n).Campo = "OutObjKgp" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(10) * Análise.Kgep
        n += 1
        _SQL(n).Campo = "NovObjCns" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(11)
        n += 1
        _SQL(n).Campo = "NovObjCst" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(11) * Análise.Custo
        n += 1
        _SQL(n).Campo = "NovObjKgp" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(11) * Análise.Kgep
        n += 1
        _SQL(n).Campo = "DezObjCns" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(12)
        n += 1
        _SQL(n).Campo = "DezObjCst" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(12) * Análise.Custo
        n += 1
        _SQL(n).Campo = "DezObjKgp" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(12) * Análise.Kgep
        n += 1
        _SQL(n).Campo = "TotObjCns" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(13)
        n += 1
        _SQL(n).Campo = "TotObjCst" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(13) * Análise.Custo
        n += 1
        _SQL(n).Campo = "TotObjKgp" : _SQL(n).Tipo = DbType.Double : _SQL(n).Valor = _TMês(13) * Análise.Kgep
        '
        Co = "UltAnlEng = " & Análise.CodAnálise & " AND CodObjeto = '" & FixString(Análise.CodObjecto) & "'"
        ' Updates only the GestEngContador row matching both the analysis code and the object. The
        ' analysis code is joined without quotes, and the object code is escaped with FixString.
        BDActualizar("GestEngContador", _SQL, Co)
    End Sub

    ''' <summary>
    ''' Replays the article's movements in one warehouse up to Data, ordered by date and then
    ''' movement number. It keeps a running quantity and a weighted average cost and writes both
    ''' into RegArt, which is passed ByRef. When the query returns a table, an article with no
    ''' movements ends with stock and cost 0.
    ''' </summary>
    Public Sub CalcularCustoArtigo(ByVal CodArmazem As String, ByRef RegArt As Artigo, Data As Date)
        Dim Co As String = String.Empty, _Cst As Double = 0.0, _Qtd As Double = 0.0, _ConsCusto As Boolean = True
        Dim P As New Properties

        P.Produto = Produto

        ' The database engine decides how the boolean flag is written: True for JET, 1 for SQL.
        ' For any other engine Co stays empty and the flag filter is left out. The query on the
        ' next statement embeds Co before overwriting it.
        If P.MotorBD = "JET" Then
            Co = "AND Movimentos.FlgCnsLid = True "
        ElseIf P.MotorBD = "SQL" Then
            Co = "AND Movimentos.FlgCnsLid = 1 "
        End If

        Co = "SELECT Movimentos.CodMovMto, Movimentos.QtdMovMto, Movimentos.CstMovMto, It_Inventario.QtdInvtar, It_Inventario.CstInvtar FROM (Movimentos LEFT JOIN It_Inventario ON Movimentos.UltInvTar = It_Inventario.UltInvTar AND Movimentos.CodArtigo = It_Inventario.CodArtigo) " &
             "WHERE Movimentos.CodArmaze = '" & FixString(CodArmazem) & "' AND Movimentos.CodArtigo = '" & FixString(RegArt.CodArtigo) & "' AND Movimentos.DatMovMto <= " & FData(CStr(Data)) & " " & Co & "ORDER BY Movimentos.DatMovMto, Movimentos.UltMovMto"

        Using DS As DataSet = BDSelect(Co)
            If DS.Tables.Count <> 0 Then
                Try
                    ' The setting is read only when movements exist. It decides what happens to
                    ' the cost when stock reaches exactly zero.
                    If DS.Tables(0).Rows.Count <> 0 Then _ConsCusto = P.ManterCustoArtigo
                    '
                    '+ Movimentos associados ao artigo
                    '
                    For Each Reg As DataRow In DS.Tables(0).Rows
                        ' An inventory movement ("I") resets the quantity and cost to the counted
                        ' values from the joined inventory line. If those values are null, the
                        ' running totals carry on unchanged.
                        If Not Reg.IsNull("CodMovMto") AndAlso Reg.Item("CodMovMto").ToString.ToUpper = "I" Then
                            If Not Reg.IsNull("QtdInvTar") AndAlso Not Reg.IsNull("CstInvTar") Then
                                _Qtd = Reg.Item("QtdInvTar") : _Cst = Reg.Item("CstInvTar")
                            End If
                        Else
                            If Not Reg.IsNull("QtdMovMto") AndAlso Not Reg.IsNull("CstMovMto") Then
                                '
                                '*Custo Médio
                                If _Qtd + CDbl(Reg.Item("QtdMovMto")) <> 0 Then
                                    ' Example: 10 units at 5 plus a receipt of 30 at 7 gives (50 +
                                    ' 210) / 40 = 6.5. An issue of −10 at 6.5 then gives (260 −
                                    ' 65) / 30 = 6.5, so an issue valued at the current cost
                                    ' leaves the average unchanged.
                                    _Cst = (_Qtd * _Cst + CDbl(Reg.Item("QtdMovMto")) * CDbl(Reg.Item("CstMovMto"))) / (_Qtd + CDbl(Reg.Item("QtdMovMto")))
                                Else
                                    ' A movement that brings stock to exactly zero would divide by
                                    ' zero. Instead, the cost is kept when ManterCustoArtigo is
                                    ' set and reset to 0 otherwise.
                                    _Cst = If(_ConsCusto, _Cst, 0.0)
                                End If
                                '
                                _Qtd += CDbl(Reg.Item("QtdMovMto"))
                            End If
                        End If
                    Next
                    ' Any exception in the loop is swallowed before this assignment, so RegArt
                    ' then keeps its previous stock and cost.
                    RegArt.Existencia = _Qtd : RegArt.CstArtigo = _Cst
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Same calculation as CalcularCustoArtigo, restricted to one lot. The warehouse and article
    ''' come from RegLote rather than RegArt, but the results are still written into RegArt.
    ''' </summary>
    Public Sub CalcularCustoArtigoLote(ByVal RegLote As Lote, ByRef RegArt As Artigo, Data As Date)
        Dim Co As String = String.Empty, _Cst As Double = 0.0, _Qtd As Double = 0.0, _ConsCusto As Boolean = True
        Dim P As New Properties

        P.Produto = Produto

        If P.MotorBD = "JET" Then
            Co = "AND Movimentos.FlgCnsLid = True "
        ElseIf P.MotorBD = "SQL" Then
            Co = "AND Movimentos.FlgCnsLid = 1 "
        End If

        ' The join also matches on CodLotArt, so an inventory movement resets the totals to that
        ' lot's own count.
        Co = "SELECT Movimentos.CodMovMto, Movimentos.QtdMovMto, Movimentos.CstMovMto, It_Inventario.QtdInvtar, It_Inventario.CstInvtar FROM (Movimentos LEFT JOIN It_Inventario ON Movimentos.UltInvTar = It_Inventario.UltInvTar AND Movimentos.CodArtigo = It_Inventario.CodArtigo AND Movimentos.CodLotArt = It_Inventario.CodLotArt) " &
             "WHERE Movimentos.CodArmaze = '" & FixString(RegLote.CodArmazem) & "' AND Movimentos.CodArtigo = '" & FixString(RegLote.CodArtigo) & "' AND Movimentos.CodLotArt = '" & FixString(RegLote.CodLote) & "' AND Movimentos.DatMovMto <= " & FData(CStr(Data)) & " " & Co & "ORDER BY Movimentos.DatMovMto, Movimentos.UltMovMto"

        Using DS As DataSet = BDSelect(Co)
            If DS.Tables.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows.Count <> 0 Then _ConsCusto = P.ManterCustoArtigo
                    '
                    '+ Movimentos associados ao lote
                    '
                    For Each Reg As DataRow In DS.Tables(0).Rows
                        ' Inventory rows reset quantity and cost to the lot's counted values;
                        ' other rows feed the weighted average below.
                        If Not Reg.IsNull("CodMovMto") AndAlso Reg.Item("CodMovMto").ToString.ToUpper = "I" Then
                            If Not Reg.IsNull("QtdInvTar") AndAlso Not Reg.IsNull("CstInvTar") Then
                                _Qtd = Reg.Item("QtdInvTar") : _Cst = Reg.Item("CstInvTar")
                            End If
                        Else
                            If Not Reg.IsNull("QtdMovMto") AndAlso Not Reg.IsNull("CstMovMto") Then
                                '
                                '*Custo Médio
                                If _Qtd + CDbl(Reg.Item("QtdMovMto")) <> 0 Then
                                    ' This is the same weighted average as the article version,
                                    ' applied only to this lot's movements.
                                    _Cst = (_Qtd * _Cst + CDbl(Reg.Item("QtdMovMto")) * CDbl(Reg.Item("CstMovMto"))) / (_Qtd + CDbl(Reg.Item("QtdMovMto")))
                                Else
                                    ' At exactly zero lot stock, the cost is kept or cleared
                                    ' according to ManterCustoArtigo.
                                    _Cst = If(_ConsCusto, _Cst, 0.0)
                                End If
                                '
                                _Qtd += CDbl(Reg.Item("QtdMovMto"))
                            End If
                        End If
                    Next
                    ' Nothing is written if an exception occurred earlier in the loop.
                    RegArt.Existencia = _Qtd : RegArt.CstArtigo = _Cst
                Catch ex As Exception
                End Try
            End If
            ' Clears the local data set before Using disposes it.
            DS.Clear()
        End Using
    End Sub

End Class
