' Saves a project record and keeps the Projectos list view in step with it. It also creates the
' initial project row and opens dialogs that add article, labour and other costs against the
' selected work order. GravarProjecto first requires the lock and validation checks to pass, then
' writes seventeen fields with BDActualizar, keyed by CodIntProjecto. If that update succeeds, it
' runs the follow-up steps and then either edits the existing list row or adds a new one,
' depending on Me.Tag. IncluirProjecto computes CodIntProjecto and inserts the row that
' GravarProjecto's update later finds by UltPrjeto. The three IncluirRegisto methods share one
' pattern: require a selected row in LVOT, check locks, optionally prefill dates from DataInicio,
' show the dialog modally, then recalculate totals.
Imports ObsaRen
Partial Public Class RegProjecto
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------------------------------------------------
    'Variaveis globais deste FORM - Aceitam se iguais à classe para facilitar a manipulação de dados
    '------------------------------------------------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------------------------------------------------
    'Métodos e funções do FORM
    '------------------------------------------------------------------------------------------------------------------------------

    Public Function GravarProjecto() As Boolean

        '-------------------------------------------------------------------------------------------
        'Variáveis locais desta rotina
        '-------------------------------------------------------------------------------------------

        Dim VectorBD(16) As ObsaRen.Functions.Param
        ' Starts as Green and is replaced only after a successful update, by
        ' VerificarAlarmeProjeto. The icon mapping reads it only for PR projects of the CriarOT or
        ' GerirOT types.
        Dim CorAlarmeProjecto As Color = Color.Green
        Dim Resultado As Boolean

        '-------------------------------------------------------------------------------------------
        'Verificar se projecto não esta bloqueado por outro utilizador
        'Validar dados do documento
        '-------------------------------------------------------------------------------------------

        If VerificarProjectoBloqueado() = True AndAlso ValidarDados() = True Then

            '-------------------------------------------------------------------------------------------
            'Terminar se as datas para execução das OTS do projecto, estão fora dos limites aceitáveis
            'Terminar se o projecto ainda tem indisponibilidades por peças, maquinas, etc
            '-------------------------------------------------------------------------------------------

            If (RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Or RegTipoProjecto.TipoProjecto = Parametros.TipoProj.GerirOT) AndAlso Not VerificarDatasExecucao() Then Return False

            ' A finishing project with outstanding unavailabilities cannot be saved. The execution
            ' date check above applies only to CriarOT and GerirOT types, so AgruparOT projects
            ' skip it. The same ProjTerminado flag later triggers CriarNovoProjecto once the
            ' update succeeds.
            If ProjTerminado AndAlso VerificarIndisponibilidades() = False Then Return False

            '--------------------------------------------------------------------
            'Actualizar informação da tabela do projecto
            '--------------------------------------------------------------------

            VectorBD(0).Campo = "CodPrjeto"
            VectorBD(0).Tipo = DbType.String
            ' The stored code is the trimmed type code, a hyphen and the number padded to six
            ' digits, so type "ABC" with number 42 gives "ABC-000042". CInt throws if
            ' CodProjecto.Text is not numeric.
            VectorBD(0).Valor = CodTipoProjecto.Text.Trim & "-" & CInt(CodProjecto.Text).ToString("000000")

            VectorBD(1).Campo = "CodTipPrj"
            VectorBD(1).Tipo = DbType.String
            ' The type code is stored here without trimming, unlike the trimmed copy inside
            ' CodPrjeto.
            VectorBD(1).Valor = CodTipoProjecto.Text

            VectorBD(2).Campo = "UltTipPrj"
            VectorBD(2).Tipo = DbType.Double
            ' The bare number goes to a Double column, so 42 is stored as 42 while CodPrjeto holds
            ' the padded text.
            VectorBD(2).Valor = CInt(CodProjecto.Text)

            VectorBD(3).Campo = "DscPrjeto"
            VectorBD(3).Tipo = DbType.String
            VectorBD(3).Valor = DscProjecto.Text

            VectorBD(4).Campo = "StaPrjeto"
            VectorBD(4).Tipo = DbType.String
            ' The Tag holds the status code that the checks below compare (PR, EM, TM, NR, HI),
            ' while EstadoProjecto.Text is the label shown in the list.
            VectorBD(4).Valor = EstadoProjecto.Tag

            VectorBD(5).Campo = "NroPrdPrj"
            VectorBD(5).Tipo = DbType.Double
            VectorBD(5).Valor = Calendario.Text

            VectorBD(6).Campo = "PrdPrjeto"
            VectorBD(6).Tipo = DbType.Double
            ' The selected index of UndCalendario is stored, not its text, so the order of the
            ' combo items defines what the stored numbers mean.
            VectorBD(6).Valor = UndCalendario.SelectedIndex

            VectorBD(7).Campo = "FlgDatFix"
            VectorBD(7).Tipo = DbType.Boolean
            VectorBD(7).Valor = CBDataFixa.Checked

            VectorBD(8).Campo = "TdmPrjeto"
            VectorBD(8).Tipo = DbType.Double
            VectorBD(8).Valor = TDMPrevisto.Text

            VectorBD(9).Campo = "DatProPrj"
            VectorBD(9).Tipo = DbType.DateTime
            ' Date and time are joined as text with a space between them. Tipo marks the parameter
            ' as DateTime.
            VectorBD(9).Valor = DataProgramado.DateValue & " " & HoraProgramado.Text

            VectorBD(10).Campo = "DatEmiPrj"
            VectorBD(10).Tipo = DbType.DateTime
            ' An empty string is passed when DataFunEmitir is Nothing.
            VectorBD(10).Valor = If(DataFunEmitir <> Nothing, DataFunEmitir, "")

            VectorBD(11).Campo = "DatIniPrj"
            VectorBD(11).Tipo = DbType.DateTime
            VectorBD(11).Valor = DataInicio.DateValue & " " & HoraInicio.Text

            VectorBD(12).Campo = "DatFimPrj"
            VectorBD(12).Tipo = DbType.DateTime
            VectorBD(12).Valor = DataFim.DateValue & " " & HoraFim.Text

            VectorBD(13).Campo = "DatEncPrj"
            VectorBD(13).Tipo = DbType.DateTime
            ' The closing date is written only when the status tag is HI and DataFunEncerrar is
            ' set. In every other case an empty string is passed instead of any earlier value.
            VectorBD(13).Valor = If(EstadoProjecto.Tag = "HI" And DataFunEncerrar <> Nothing, DataFunEncerrar, "")

            VectorBD(14).Campo = "DatNaoRel"
            VectorBD(14).Tipo = DbType.DateTime
            ' Same rule for the NR status and DataFunNaoRealizar. A project in any other status
            ' gets an empty string for this column.
            VectorBD(14).Valor = If(EstadoProjecto.Tag = "NR" And DataFunNaoRealizar <> Nothing, DataFunNaoRealizar, "")

            VectorBD(15).Campo = "TxtPrjeto"
            VectorBD(15).Tipo = DbType.String
            VectorBD(15).Valor = TarefasPlaneadas.Text

            VectorBD(16).Campo = "ObsPrjeto"
            VectorBD(16).Tipo = DbType.String
            ' TarefasRealizadas feeds ObsPrjeto, while TarefasPlaneadas above feeds TxtPrjeto.
            VectorBD(16).Valor = TarefasRealizadas.Text

            '--------------------------------------------------------------------
            'Efectuar a operação de actualização do projecto
            '--------------------------------------------------------------------

            If Funções.BDActualizar("Projectos", VectorBD, "UltPrjeto = " & CodIntProjecto) Then

                '--------------------------------------------------------------------
                'Actualizar informação da listview OTS associadas com os custos
                '--------------------------------------------------------------------

                If RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Or RegTipoProjecto.TipoProjecto = Parametros.TipoProj.GerirOT Then GravarOTS()

                '--------------------------------------------------------------------
                'Actualizar último registo do utilizador
                '--------------------------------------------------------------------

                ActualizarRegUtilizador()

                '--------------------------------------------------------------------
                'Se projecto fica terminado após gravação inicia projecto para criar novo projecto da sequência indicada
                '--------------------------------------------------------------------

                If ProjTerminado = True Then CriarNovoProjecto()

                '--------------------------------------------------------------------
                'Verificar o estado do alarma do projecto, para colocar correctamente os indicadores na listview
                '--------------------------------------------------------------------

                CorAlarmeProjecto = VerificarAlarmeProjeto()

                '-------------------------------------------------------------------------------------------
                'Actualizar o elemento do projecto editado na listview Projectos
                'Acrescentar o projecto ao codigo de impressão
                '-------------------------------------------------------------------------------------------

                If Me.Tag = "AbrirProjecto" Then

                    ' This point is reached only after the update succeeded and GravarOTS,
                    ' ActualizarRegUtilizador, CriarNovoProjecto (when terminated) and
                    ' VerificarAlarmeProjeto have run, so the alarm colour reflects the saved
                    ' data. For an opened project, the list row at index Reg is edited in place.
                    Dim ItemX As ListViewItem

                    '--------------------------------------------------------------------
                    'Obter o item do projecto na listview
                    '--------------------------------------------------------------------

                    ItemX = Projectos.ListView.Items(Reg)

                    ' Uses the same code format as CodPrjeto, but trims CodProjecto before CInt.
                    ItemX.Text = CodTipoProjecto.Text.Trim & "-" & CInt(CodProjecto.Text.Trim).ToString("000000")
                    ItemX.SubItems(1).Text = DscProjecto.Text.Trim

                    If RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Then
                        ' Column 2 shows a localised label for the project type. A type outside
                        ' the three listed leaves the previous text in place.
                        ItemX.SubItems(2).Text = Funções.LoadString("F3998")
                    ElseIf RegTipoProjecto.TipoProjecto = Parametros.TipoProj.GerirOT Then
                        ItemX.SubItems(2).Text = Funções.LoadString("F3999")
                    ElseIf RegTipoProjecto.TipoProjecto = Parametros.TipoProj.AgruparOT Then
                        ItemX.SubItems(2).Text = Funções.LoadString("F4000")
                    End If

                    ItemX.SubItems(3).Text = EstadoProjecto.Text
                    ' An empty DateValue leaves the cell blank. Because If() only evaluates the
                    ' chosen branch, CDate never sees an empty string.
                    ItemX.SubItems(4).Text = If(DataProgramado.DateValue <> "", CDate(DataProgramado.DateValue).ToString(Propriedades.DateFormat), "")
                    ' For NR projects the start and end columns are blanked even when dates exist.
                    ItemX.SubItems(5).Text = If(DataInicio.DateValue <> "" And EstadoProjecto.Tag <> "NR", CDate(DataInicio.DateValue).ToString(Propriedades.DateFormat), "")
                    ItemX.SubItems(6).Text = If(DataFim.DateValue <> "" And EstadoProjecto.Tag <> "NR", CDate(DataFim.DateValue).ToString(Propriedades.DateFormat), "")

                    '------------------------------------------------------------
                    'Alarmes para identificar estado do projecto
                    '------------------------------------------------------------

                    If EstadoProjecto.Tag = "PR" And (RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Or RegTipoProjecto.TipoProjecto = Parametros.TipoProj.GerirOT) Then

                        ' For PR projects of CriarOT or GerirOT type, the icon follows the alarm
                        ' colour: Green 0, Yellow 1, Orange 9, Red 2. Any other colour leaves
                        ' ImageIndex unchanged.
                        ItemX.ForeColor = SystemColors.WindowText

                        If CorAlarmeProjecto = Color.Green Then
                            ItemX.ImageIndex = 0
                        ElseIf CorAlarmeProjecto = Color.Yellow Then
                            ItemX.ImageIndex = 1
                        ElseIf CorAlarmeProjecto = Color.Orange Then
                            ItemX.ImageIndex = 9
                        ElseIf CorAlarmeProjecto = Color.Red Then
                            ItemX.ImageIndex = 2
                        End If

                    ElseIf EstadoProjecto.Tag = "PR" And RegTipoProjecto.TipoProjecto = Parametros.TipoProj.AgruparOT Then

                        ItemX.ForeColor = SystemColors.WindowText
                        ' PR projects of AgruparOT type always get icon 8, whatever the alarm
                        ' colour.
                        ItemX.ImageIndex = 8

                    ElseIf EstadoProjecto.Tag = "EM" Then

                        ItemX.ForeColor = SystemColors.WindowText
                        ' EM status maps to icon 3.
                        ItemX.ImageIndex = 3

                    ElseIf EstadoProjecto.Tag = "TM" Then

                        ItemX.ForeColor = SystemColors.WindowText
                        ' TM status maps to icon 4.
                        ItemX.ImageIndex = 4

                    ElseIf EstadoProjecto.Tag = "NR" Then

                        ItemX.ForeColor = SystemColors.WindowText
                        ' NR status maps to icon 6.
                        ItemX.ImageIndex = 6

                    ElseIf EstadoProjecto.Tag = "HI" Then

                        ' HI is the only status drawn in gray. An unmatched status keeps the row's
                        ' current colour and icon.
                        ItemX.ForeColor = Color.Gray
                        ItemX.ImageIndex = 7

                    End If

                    '--------------------------------------------------------------------
                    'Fazer refresh à lista e reconstruir o codigo de impressão
                    '--------------------------------------------------------------------

                    ItemX.Selected = True
                    ' Selecting, focusing and scrolling to the row keeps the saved project in
                    ' view.
                    ItemX.Focused = True
                    ItemX.EnsureVisible()

                    ' Each save appends one clause to CondImprimir, with "AND " before the first
                    ' clause and "OR " before later ones. Saving projects 10 then 11 from an empty
                    ' string gives "AND {Projectos.UltPrjeto} = 10 OR {Projectos.UltPrjeto} = 11
                    ' ". Saving the same project twice appends a duplicate clause.
                    Projectos.CondImprimir = Projectos.CondImprimir & If(Projectos.CondImprimir = "", "AND ", "OR ") & "{Projectos.UltPrjeto} = " & CodIntProjecto & " "

                End If

                '-------------------------------------------------------------------------------------------
                'Ah acrescentar um novo elemento o projectos
                'Nesta rotina é necessário acrescentar nova informação à listview par aafixar o estado do novo projecto
                'No entanto, este tem que respeitar os filtros da Listview Projectos
                '-------------------------------------------------------------------------------------------

                If Me.Tag = "IncluirProjecto" Then

                    ' For a new project, a row is built from scratch and appended to the list.
                    Dim ItemX As ListViewItem

                    '--------------------------------------------------------------------
                    'criar novo item para a listview
                    '--------------------------------------------------------------------

                    ItemX = New ListViewItem With {.Tag = CodIntProjecto}

                    ' Subitems are appended in the column order that the AbrirProjecto branch
                    ' edits by index: 1 description, 2 type, 3 status, 4 to 6 dates.
                    ItemX.Text = CodTipoProjecto.Text.Trim & "-" & CInt(CodProjecto.Text).ToString("000000")
                    ItemX.SubItems.Add(DscProjecto.Text.Trim)

                    If RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Then
                        ItemX.SubItems.Add(Funções.LoadString("F3998"))
                    ElseIf RegTipoProjecto.TipoProjecto = Parametros.TipoProj.GerirOT Then
                        ItemX.SubItems.Add(Funções.LoadString("F3999"))
                    ElseIf RegTipoProjecto.TipoProjecto = Parametros.TipoProj.AgruparOT Then
                        ItemX.SubItems.Add(Funções.LoadString("F4000"))
                    End If

                    ' The status column shows the label, not the Tag code.
                    ItemX.SubItems.Add(EstadoProjecto.Text)
                    ' The date columns follow the same blanking rules as the edit branch,
                    ' including blank start and end dates for NR.
                    ItemX.SubItems.Add(If(DataProgramado.DateValue <> "", CDate(DataProgramado.DateValue).ToString(Propriedades.DateFormat), ""))
                    ItemX.SubItems.Add(If(DataInicio.DateValue <> "" And EstadoProjecto.Tag <> "NR", CDate(DataInicio.DateValue).ToString(Propriedades.DateFormat), ""))
                    ItemX.SubItems.Add(If(DataFim.DateValue <> "" And EstadoProjecto.Tag <> "NR", CDate(DataFim.DateValue).ToString(Propriedades.DateFormat), ""))

                    '------------------------------------------------------------
                    'Alarmes para identificar estado do projecto
                    '------------------------------------------------------------

                    If EstadoProjecto.Tag = "PR" And (RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Or RegTipoProjecto.TipoProjecto = Parametros.TipoProj.GerirOT) Then

                        ' Same icon and colour mapping as the edit branch, so both must be changed
                        ' together.
                        ItemX.ForeColor = SystemColors.WindowText

                        If CorAlarmeProjecto = Color.Green Then
                            ItemX.ImageIndex = 0
                        ElseIf CorAlarmeProjecto = Color.Yellow Then
                            ItemX.ImageIndex = 1
                        ElseIf CorAlarmeProjecto = Color.Orange Then
                            ItemX.ImageIndex = 9
                        ElseIf CorAlarmeProjecto = Color.Red Then
                            ItemX.ImageIndex = 2
                        End If

                    ElseIf EstadoProjecto.Tag = "PR" And RegTipoProjecto.TipoProjecto = Parametros.TipoProj.AgruparOT Then

                        ItemX.ForeColor = SystemColors.WindowText
                        ItemX.ImageIndex = 8

                    ElseIf EstadoProjecto.Tag = "EM" Then

                        ItemX.ForeColor = SystemColors.WindowText
                        ItemX.ImageIndex = 3

                    ElseIf EstadoProjecto.Tag = "TM" Then

                        ItemX.ForeColor = SystemColors.WindowText
                        ItemX.ImageIndex = 4

                    ElseIf EstadoProjecto.Tag = "NR" Then

                        ItemX.ForeColor = SystemColors.WindowText
                        ItemX.ImageIndex = 6

                    ElseIf EstadoProjecto.Tag = "HI" Then

                        ItemX.ForeColor = Color.Gray
                        ItemX.ImageIndex = 7

                    End If

                    '--------------------------------------------------------------------
                    'Acicionar novo elemento à lista Listview e fazer refresh à linha acrescentada
                    '--------------------------------------------------------------------

                    ItemX = Projectos.ListView.Items.Add(ItemX)

                    ' Items.Add returns the added item, which is then selected and scrolled into
                    ' view.
                    If ItemX IsNot Nothing Then
                        ItemX.Selected = True
                        ItemX.Focused = True
                        ItemX.EnsureVisible()
                    End If

                    ' Same CondImprimir clause as for an opened project, so new projects are
                    ' included in printing too.
                    Projectos.CondImprimir = Projectos.CondImprimir & If(Projectos.CondImprimir = "", "AND ", "OR ") & "{Projectos.UltPrjeto} = " & CodIntProjecto & " "
                    ' Adds a line to FiltroProjectos with a localised label and the padded project
                    ' code. The first entry gets no leading newline.
                    Projectos.FiltroProjectos = Projectos.FiltroProjectos & If(Projectos.FiltroProjectos <> "", Environment.NewLine, "") & Funções.LoadString("F3744") & " " & CodTipoProjecto.Text.Trim & "-" & CInt(CodProjecto.Text.Trim).ToString("000000")

                End If

                ' True is returned only after the update succeeded and the list was refreshed.
                Return True

            End If

        End If

        ' False is returned when the lock or validation checks fail or the update fails. The early
        ' returns above also return False.
        Return False

    End Function

    ''' <summary>
    ''' Inserts a bare project row holding only its internal key. The other columns are filled by a
    ''' later GravarProjecto.
    ''' </summary>
    Public Function IncluirProjecto() As Boolean

        '-------------------------------------------------------------------------------------------
        'Calcular o código do projecto
        'E o codigo interno associado à tabela do projecto
        '-------------------------------------------------------------------------------------------

        Dim VectorBD(0) As ObsaRen.Functions.Param

        ' The computed key is kept in CodIntProjecto. GravarProjecto's WHERE clause, the list row
        ' Tag and the labour and other cost dialogs all use it.
        CodIntProjecto = Funções.CalcularCódigoProjecto()

        '--------------------------------------------------------------------
        'Inserir novo projecto
        '--------------------------------------------------------------------

        VectorBD(0).Campo = "UltPrjeto"
        VectorBD(0).Tipo = DbType.Double
        ' UltPrjeto is sent as a Double, matching how GravarProjecto filters on it.
        VectorBD(0).Valor = CodIntProjecto

        ' Returns the insert result. On failure CodIntProjecto still holds the computed value.
        If Funções.BDInserir("Projectos", VectorBD) Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Opens the article dialog for the first selected work order. Unlike the other two dialogs, it
    ''' receives the work order through CodOT.Tag and is tagged "IncluirProjecto", instead of being
    ''' given CodIntProjecto. This local Reg hides the form-level Reg used as a list index in
    ''' GravarProjecto.
    ''' </summary>
    Public Sub IncluirRegistoArtigo()

        '-------------------------------------------------------------------------------------------
        'Instanciar registo de artigo para o projecto em causa
        'Verificar se existe uma ordem de trabalho seleccionada
        '-------------------------------------------------------------------------------------------

        Dim Reg As New RegArt With {.Tag = "IncluirProjecto"}

        ' The dialog is created even when nothing is selected. In every path it is disposed at the
        ' end.
        If LVOT.SelectedItems.Count <> 0 Then

            '-------------------------------------------------------------------------------------------
            'Verificar se ordens de trabalho seleccionadas não estão bloqueadas por outro utilizador
            '-------------------------------------------------------------------------------------------

            If VerificarOTSBloqueadas() = True Then

                ' Only the first selected item is passed on, even when several work orders are
                ' selected.
                With Reg

                    '--------------------------------------------------------------------
                    'Preencher se assim for definido data e hora de início dos movimentos
                    '--------------------------------------------------------------------

                    If Propriedades.OTDataRegistos = 0 Then
                        ' When OTDataRegistos is 0, the dialog starts with the project's start
                        ' date and time. Any other value leaves the dialog's own defaults.
                        .Data.DateValue = DataInicio.DateValue
                        .Hora.Text = HoraInicio.Text
                    End If

                    '--------------------------------------------------------------------
                    'Obter ordem de trabalho seleccionada
                    '--------------------------------------------------------------------

                    .CodOT.Tag = LVOT.SelectedItems.Item(0).Tag
                    ' The dialog is modal, so CalcularCustoTotal runs only after it closes,
                    ' whether or not anything was recorded.
                    .ShowDialog()

                End With

                '--------------------------------------------------------------------
                'Actualizar custo total do projecto
                '--------------------------------------------------------------------

                CalcularCustoTotal()

            End If

        Else

            ' Without a selected work order, only an information message is shown.
            MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

        ' Forms shown with ShowDialog are not disposed on close, so it is done explicitly here.
        Reg.Dispose()

        ' Focus returns to the work order list in every path.
        LVOT.Select()
        LVOT.Focus()

    End Sub

    ''' <summary>
    ''' Opens the labour dialog, passing CodIntProjecto. As in the other two dialogs, nothing
    ''' happens without a selected row in LVOT and passing lock checks.
    ''' </summary>
    Public Sub IncluirRegistoMaoObra()

        '-------------------------------------------------------------------------------------------
        'Instanciar registo de mão de obra para o projecto em causa
        'Verificar se existe uma ordem de trabalho seleccionada
        '-------------------------------------------------------------------------------------------

        Dim Reg As New RegProjectoMO With {.CodIntProjecto = CodIntProjecto}

        If LVOT.SelectedItems.Count <> 0 Then

            '-------------------------------------------------------------------------------------------
            'Verificar se ordens de trabalho seleccionadas não estão bloqueadas por outro utilizador
            '-------------------------------------------------------------------------------------------

            If VerificarOTSBloqueadas() = True Then

                With Reg

                    '--------------------------------------------------------------------
                    'Preencher se assim for definido data e hora de início dos movimentos
                    '--------------------------------------------------------------------

                    If Propriedades.OTDataRegistos = 0 Then
                        ' With OTDataRegistos at 0, the dialog's date and start time are prefilled
                        ' from the project start.
                        .Data.DateValue = DataInicio.DateValue
                        .HoraInicio.Text = HoraInicio.Text
                    End If

                    ' After the dialog closes, CriarOT and GerirOT projects recalculate their
                    ' execution dates before the cost total.
                    .ShowDialog()

                End With

                '-------------------------------------------------------------------------------------------
                'Recalcular as datas de execução nos projectos do tipo OTEV ou OTCO
                '-------------------------------------------------------------------------------------------

                If RegTipoProjecto.TipoProjecto = Parametros.TipoProj.CriarOT Or RegTipoProjecto.TipoProjecto = Parametros.TipoProj.GerirOT Then CalcularDatasExecucao()

                '--------------------------------------------------------------------
                'Calcular total de custos associados ao projecto
                '--------------------------------------------------------------------

                CalcularCustoTotal()

            End If

        Else

            ' Same message as the other two dialogs when no work order is selected.
            MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

        LVOT.Select()
        LVOT.Focus()

        ' The dialog is disposed after focus returns to LVOT. The order relative to the focus
        ' calls has no effect on the result.
        Reg.Dispose()

    End Sub

    ''' <summary>
    ''' Opens the other costs dialog, passing CodIntProjecto. It follows the same selection and lock
    ''' checks as the labour dialog.
    ''' </summary>
    Public Sub IncluirRegistoOutro()

        '-------------------------------------------------------------------------------------------
        'Instanciar registo de outros custos para o projecto em causa
        'Verificar se existe uma ordem de trabalho seleccionada
        '-------------------------------------------------------------------------------------------

        Dim Reg As New RegProjectoOutro With {.CodIntProjecto = CodIntProjecto}

        If LVOT.SelectedItems.Count <> 0 Then

            '--------------------------------------------------------------------
            'Verificar se ordens de trabalho seleccionadas não estão bloqueadas por outro utilizador
            '--------------------------------------------------------------------

            If VerificarOTSBloqueadas() = True Then

                '--------------------------------------------------------------------
                'Preencher se assim for definido data dos movimentos
                '--------------------------------------------------------------------

                With Reg

                    ' Only the date is prefilled here, since this dialog receives no time.
                    If Propriedades.OTDataRegistos = 0 Then .Data.DateValue = DataInicio.DateValue

                    ' The cost total is recalculated after the modal dialog closes, with no date
                    ' recalculation.
                    .ShowDialog()

                End With

                '--------------------------------------------------------------------
                'Calcular total de custos associados ao projecto
                '--------------------------------------------------------------------

                CalcularCustoTotal()

            End If

        Else

            ' Shown when no work order is selected in LVOT.
            MsgBox(Funções.LoadString("F0430"), MsgBoxStyle.Information, Funções.LoadString("F0020"))

        End If

        ' Disposed explicitly, as ShowDialog leaves the form undisposed.
        Reg.Dispose()

        ' Focus returns to the work order list for the next entry.
        LVOT.Select()
        LVOT.Focus()

    End Sub

End Class
