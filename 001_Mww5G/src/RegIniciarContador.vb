' Lets a user reset an object's counter. It finds the latest A or F register in Cadap before a
' chosen date and time, derives a running total from that register and the old counter reading,
' and on confirmation writes the total and the new reading to the object. CarregarRegisto fills
' three baseline fields, and CalcularContadorTotal turns them plus the old reading into
' ContadorTotal. Both rerun whenever the date, time or old reading loses focus, so the shown total
' always matches the current inputs. On OK, ValidarDados checks the inputs and their order in time
' against existing registers before ReiniciarContador saves anything.
Imports WindowsControl

Public Class RegIniciarContador

    ''' <summary>
    ''' Each helper is created with the product code from Principal, which is also used elsewhere
    ''' here to pick between product-specific message keys.
    ''' </summary>
    Dim Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Dim Parque As New ObsaRen.Parque With {.Produto = Principal.Produto}
    Dim Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Baseline from the last register before the chosen moment: RegInicial is its total and
    ''' RegContador its counter reading. CarregarRegisto resets all three fields to zero before each
    ''' load, so zero also means no earlier register was found.
    ''' </summary>
    Dim RegContador As Double = 0
    Dim RegContadorTotal As Double = 0
    Dim RegInicial As Double = 0

    ''' <summary>
    ''' Set by the caller before showing the form: the object whose counter is reset and the
    ''' earliest moment a reset may be dated. If DataObjecto is left unset it is Date.MinValue,
    ''' which imposes no lower limit.
    ''' </summary>
    Public CodObjecto As String = String.Empty
    Public DataObjecto As Date = Nothing

    Private Sub RegIniciarContador_Load(sender As Object, e As EventArgs) Handles Me.Load

        'Aspecto
        With Funções
            ' The title key depends on the product code; the label keys are shared by all
            ' products.
            Me.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3033", "F3032"))
            Me.LBData.Text = .LoadString("F0984") & ":"
            Me.LBContadorTotal.Text = .LoadString("F3037") & ":"
            Me.LBContadorAntigo.Text = .LoadString("F3034") & ":"
            Me.LBContadorNovo.Text = .LoadString("F3035") & ":"
            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
        End With

        'Definir a data e hora actuais
        If String.IsNullOrEmpty(Data.DateValue) Then
            ' Defaults to today and the current minute only when no date is already present, so a
            ' value placed in Data before loading is kept.
            Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            Hora.Text = Now.ToString("HH:mm")
        End If

        'Definir o Contador Instalado a zero
        If String.IsNullOrEmpty(ContadorNovo.Text) Then ContadorNovo.Text = 0

        'Carregar Info
        CarregarRegisto()

        'Calcular o contador total
        CalcularContadorTotal()

    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Selecting all text on entry means typing replaces the whole reading instead of appending to
    ''' it.
    ''' </summary>
    Private Sub ContadorAntigo_GotFocus(sender As Object, e As EventArgs) Handles ContadorAntigo.GotFocus, ContadorNovo.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Each typed character is replaced by whatever ValidarNumero returns, which is how the two
    ''' reading boxes filter input.
    ''' </summary>
    Private Sub ContadorAntigo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ContadorAntigo.KeyPress, ContadorNovo.KeyPress
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' The total depends on the old reading, so it is recalculated here; ContadorNovo's LostFocus
    ''' only formats because the total does not use the new reading.
    ''' </summary>
    Private Sub ContadorAntigo_LostFocus(sender As Object, e As EventArgs) Handles ContadorAntigo.LostFocus
        If IsNumeric(ContadorAntigo.Text) Then ContadorAntigo.Text = Funções.FormatarNumero(ContadorAntigo.Text)
        CalcularContadorTotal()
    End Sub

    Private Sub ContadorNovo_LostFocus(sender As Object, e As EventArgs) Handles ContadorNovo.LostFocus
        If IsNumeric(ContadorNovo.Text) Then ContadorNovo.Text = Funções.FormatarNumero(ContadorNovo.Text)
    End Sub

    ''' <summary>
    ''' Width and height are reduced by one so the right and bottom edges of the border fall inside
    ''' the control.
    ''' </summary>
    Private Sub ContadorTotal_Paint(sender As Object, e As PaintEventArgs) Handles ContadorTotal.Paint
        Dim CampoPintar As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(System.Drawing.Pens.CadetBlue, CampoPintar)
    End Sub

    ''' <summary>
    ''' The baseline register depends on the chosen moment, so changing the date or the time reloads
    ''' it before the total is recomputed.
    ''' </summary>
    Private Sub Data_LostFocus(sender As Object, e As EventArgs) Handles Data.LostFocus
        CarregarRegisto()
        CalcularContadorTotal()
    End Sub

    Private Sub Hora_LostFocus(sender As Object, e As EventArgs) Handles Hora.LostFocus
        CarregarRegisto()
        CalcularContadorTotal()
    End Sub

    ''' <summary>
    ''' Moving focus to OK first fires LostFocus on the box being edited, so its formatting and the
    ''' total recalculation finish before validation reads them.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        'Mover o foco
        Me.OK.Focus()

        'Validar as permissões carregadas
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR016", True) Then
            ' The form closes with OK only when the permission check passes and the reset was both
            ' confirmed and written; otherwise it stays open.
            If ReiniciarContador() Then Me.DialogResult = DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Total = baseline total + old reading − baseline counter. Example: RegInicial 1000,
    ''' RegContador 200 and an old reading of 350 give 1150. After a reset to 1150 with a new
    ''' reading of 0, a later reading of 40 gives 1150 + 40 − 0 = 1190. A non-numeric old reading
    ''' shows 0.
    ''' </summary>
    Sub CalcularContadorTotal()

        'Calcular o contador total
        RegContadorTotal = If(IsNumeric(ContadorAntigo.Text), RegInicial + ContadorAntigo.Text - RegContador, 0)

        'Apresentar o contador total
        ContadorTotal.Text = Funções.FormatarNumero(RegContadorTotal)

    End Sub

    Sub CarregarRegisto()

        'Sql dos registos efectuados
        Dim Sql As String = String.Empty
        ' Lower bound for accepting the typed date and time as a filter; outside the range between
        ' this and Date.MaxValue, no date condition is added.
        Dim DataMinima As Date = New Date(1800, 1, 1)
        Dim DataReg As Date = Nothing
        RegContador = 0
        RegContadorTotal = 0
        RegInicial = 0

        'Adicionar coluna e condição à Sql
        If IsDate(Data.DateValue & " " & Hora.Text) AndAlso (CDate(Data.DateValue & " " & Hora.Text) >= DataMinima And CDate(Data.DateValue & " " & Hora.Text) <= Date.MaxValue) Then
            ' The comparison is strictly earlier, so a register at exactly the chosen moment is
            ' not used as the baseline. If the date or time does not parse, the query falls back
            ' to the latest register overall.
            Sql = "AND DatAptReg < " & Funções.FData(Data.DateValue & " " & Hora.Text) & " "
        End If
        ' TOP 1 with descending DatAptReg and then UltAptReg picks the newest register, using
        ' UltAptReg to decide between registers with the same date.
        Sql = "SELECT TOP 1 ObjRegIni, ObjRegCon FROM Cadap WHERE (CodTipReg = 'A' OR CodTipReg = 'F') AND CodObjeto = '" & Funções.FixString(CodObjecto) & "' " & Sql & "ORDER BY DatAptReg DESC, UltAptReg DESC"

        'Carregar o Registo
        Using Dados As DataSet = Funções.BDSelect(Sql)

            'Validar registos existentes
            If Not Dados.Tables.Count = 0 AndAlso Not Dados.Tables(0).Rows.Count = 0 Then
                Try
                    With Dados.Tables(0).Rows(0)
                        ' Null columns become 0. Any exception is swallowed, leaving whatever
                        ' values were assigned before it, which is zero if it failed on the first
                        ' column.
                        RegInicial = If(.IsNull("ObjRegIni") = False, .Item("ObjRegIni"), 0)
                        RegContador = If(.IsNull("ObjRegCon") = False, .Item("ObjRegCon"), 0)
                    End With
                Catch ex As Exception
                End Try
            End If

            'Eliminar da memória
            Dados.Clear()

        End Using

    End Sub

    Function ReiniciarContador() As Boolean

        'Valor predefinido
        ReiniciarContador = False

        'Estruturas
        Dim RegFunc As New ObsaRen.Parque.RegFunc
        Dim Obj As New ObsaRen.Functions.Objecto
        ' Five parameters, indexes 0 to 4. The total goes into both ObjRegAtu and ObjRegIni, and
        ' the new reading into both ObjRegPar and ObjRegCon, so the stored baseline starts from
        ' the reset point.
        Dim CampoParam(4) As ObsaRen.Functions.Param

        'Validar os dados
        If ValidarDados() = False Then Exit Function

        'Confirmação
        If MsgBox(Funções.LoadString("F3036") & " " & ContadorNovo.Text & "." & Environment.NewLine & Environment.NewLine & Funções.LoadString("F2464"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.No Then Exit Function

        'Reiniciar o contador
        CampoParam(0).Campo = "ObjRegAtu"
        CampoParam(0).Tipo = DbType.Double
        CampoParam(0).Valor = ContadorTotal.Text
        CampoParam(1).Campo = "ObjRegPar"
        CampoParam(1).Tipo = DbType.Double
        CampoParam(1).Valor = ContadorNovo.Text
        CampoParam(2).Campo = "DatRegIni"
        CampoParam(2).Tipo = DbType.DateTime
        CampoParam(2).Valor = Data.DateValue & " " & Hora.Text
        CampoParam(3).Campo = "ObjRegIni"
        CampoParam(3).Tipo = DbType.Double
        CampoParam(3).Valor = ContadorTotal.Text
        CampoParam(4).Campo = "ObjRegCon"
        CampoParam(4).Tipo = DbType.Double
        CampoParam(4).Valor = ContadorNovo.Text
        ' The follow-up register is created only when the Objectos row update reports success;
        ' otherwise the function stays False.
        If Funções.BDActualizar("Objectos", CampoParam, "CodObjeto = '" & Funções.FixString(CodObjecto) & "'", Principal.Utilizador) Then

            'Actualizar o equipamento
            Obj.CodObjecto = CodObjecto
            ' Reloads the object after the update so the system, entity type, cost centre and
            ' client copied into the register below come from its current record.
            Funções.CarregarObjecto(Obj, Principal.Utilizador)

            'Caracterizações do registo de fn
            RegFunc.CodObjecto = CodObjecto
            RegFunc.DataReg = CDate(Data.DateValue & " " & Hora.Text)
            ' For the user code CYBEREN, employee and speciality are left blank.
            RegFunc.CodFuncionario = If(Not Principal.Utilizador.CodFuncionario = "CYBEREN", Principal.Utilizador.CodFuncionario, "")
            RegFunc.CodEspecialidade = If(Not Principal.Utilizador.CodFuncionario = "CYBEREN", Principal.Utilizador.CodEspecialidade, "")
            ' The register repeats the values written to Objectos, so a later CarregarRegisto can
            ' find it as the new baseline when it is the latest one.
            RegFunc.RegTotal = ContadorTotal.Text
            RegFunc.RegParcial = ContadorNovo.Text
            RegFunc.RegObjInicial = ContadorTotal.Text
            RegFunc.RegObjContador = ContadorNovo.Text
            RegFunc.CodSistema = Obj.CodSistema
            RegFunc.TipoEntidade = Obj.TipoEntidade
            RegFunc.CodCenCusto = Obj.CodCenCusto
            RegFunc.CodCliente = Obj.CodCliente
            Parque.CriarRegFunc(RegFunc, "")

            'Objecto reiniciado com sucesso
            ReiniciarContador = True

        End If

    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, showing a message and focusing
    ''' the offending field. Later checks can assume the earlier ones passed, for example the CDate
    ''' conversions after the IsDate checks.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        'Declarações
        Dim Sql As String = String.Empty
        ' Stays Date.MinValue unless the last row in date order has both a date and a value, in
        ' which case the final comparison passes automatically.
        Dim DtRegistoAnterior As Date = Nothing
        Dim TextoBoxMsg As String = String.Empty

        'Validações
        If Data.DateValue = String.Empty Then
            MsgBox(Funções.LoadString("F0775"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        ElseIf Not IsDate(Data.DateValue) Then
            MsgBox(Funções.LoadString("F0776"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        ElseIf Hora.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0777"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        ElseIf Not IsDate(Data.DateValue & " " & Hora.Text) Then
            MsgBox(Funções.LoadString("F0778"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        ElseIf CDate(Data.DateValue & " " & Hora.Text) < DataObjecto Then
            ' A reset cannot be dated before DataObjecto; the message key again depends on the
            ' product code.
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2212", "F2211")) & " " & Environment.NewLine & "(" & DataObjecto.ToString(Propriedades.DateFormat) & ").", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        ElseIf CDate(Data.DateValue & " " & Hora.Text) > Now Then
            MsgBox(Funções.LoadString("F2013"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Hora.Focus()
            Return False
        ElseIf ContadorAntigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0779"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            ContadorAntigo.Focus()
            Return False
        ElseIf Not IsNumeric(ContadorAntigo.Text) Then
            MsgBox(Funções.LoadString("F0780"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            ContadorAntigo.Focus()
            Return False
        ElseIf ContadorAntigo.Text < 0 Then
            MsgBox(Funções.LoadString("F0780"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            ContadorAntigo.Focus()
            Return False
        ElseIf ContadorNovo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0779"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            ContadorNovo.Focus()
            Return False
        ElseIf Not IsNumeric(ContadorNovo.Text) Then
            MsgBox(Funções.LoadString("F0780"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            ContadorNovo.Focus()
            Return False
        ElseIf ContadorNovo.Text < 0 Then
            MsgBox(Funções.LoadString("F0780"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            ContadorNovo.Focus()
            Return False
        End If

        'Caracterizações do registo de avaria
        Sql = "SELECT DatAptReg, ObjRegAtu FROM Cadap WHERE (CodTipReg = 'F' OR CodTipReg = 'A') AND CodObjeto = '" & Funções.FixString(CodObjecto) & "' ORDER BY DatAptReg"

        'Carregar o Registo
        Using Dados As DataSet = Funções.BDSelect(Sql)

            'Validar registos existentes
            If Not Dados.Tables.Count = 0 Then

                Try
                    For Each R As DataRow In Dados.Tables(0).Rows
                        If Not R.IsNull("DatAptReg") And Not R.IsNull("ObjRegAtu") Then
                            If Dados.Tables(0).Rows.IndexOf(R) = Dados.Tables(0).Rows.Count - 1 Then DtRegistoAnterior = R.Item("DatAptReg")
                            If CDate(Data.DateValue & " " & Hora.Text) < R.Item("DatAptReg") AndAlso ContadorTotal.Text > Convert.ToDecimal(R.Item("ObjRegAtu")) Then
                                MsgBox(Funções.LoadString("F0785") & " (" & CDate(R.Item("DatAptReg")).ToString(Propriedades.DateFormat & " HH:mm") & " - " & Funções.FormatarNumero(R.Item("ObjRegAtu")) & " " & LBUNContador.Text & ").", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                ContadorAntigo.Focus()
                                Dados.Clear() : Return False
                            ElseIf CDate(Data.DateValue & " " & Hora.Text) = R.Item("DatAptReg") AndAlso ContadorTotal.Text <> Convert.ToDecimal(R.Item("ObjRegAtu")) Then
                                ' The totals must rise with time. A register later than the reset
                                ' must not be below the new total, one at the same moment must
                                ' equal it, and one earlier must not exceed it. Example: an
                                ' earlier register at 1200 with a total of 1150 fails the third
                                ' check.
                                MsgBox(Funções.LoadString("F0785") & " (" & CDate(R.Item("DatAptReg")).ToString(Propriedades.DateFormat & " HH:mm") & " - " & Funções.FormatarNumero(R.Item("ObjRegAtu")) & " " & LBUNContador.Text & ").", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                ContadorAntigo.Focus()
                                Dados.Clear() : Return False
                            ElseIf CDate(Data.DateValue & " " & Hora.Text) > R.Item("DatAptReg") AndAlso ContadorTotal.Text < Convert.ToDecimal(R.Item("ObjRegAtu")) Then
                                MsgBox(Funções.LoadString("F0785") & " (" & CDate(R.Item("DatAptReg")).ToString(Propriedades.DateFormat & " HH:mm") & " - " & Funções.FormatarNumero(R.Item("ObjRegAtu")) & " " & LBUNContador.Text & ").", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                ContadorAntigo.Focus()
                                Dados.Clear() : Return False
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' Any error while reading the rows shows its message in the error form and
                    ' rejects the reset.
                    Dim frm As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    frm.CodErro.Text = ex.Message
                    frm.ShowDialog() : Return False
                End Try
            End If

            'Eliminar da memória
            Dados.Clear()

        End Using

        ' Besides the consistency checks, the reset may not be dated before the most recent
        ' register, so a reset can only be appended after existing history.
        If CDate(Data.DateValue & " " & Hora.Text) < DtRegistoAnterior Then
            MsgBox(Funções.LoadString("F3038") & " (" & DtRegistoAnterior.ToString(Propriedades.DateFormat & " HH:mm") & ").", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Data.Focus()
            Return False
        Else
            Return True
        End If

    End Function

End Class
