' Builds a new work order in the Calibra table from selected tasks of an existing order.
' OTAntiga.CodOrdClb and TrfAntigas are public and never set in this class, so they must name the
' source order and its task ids before Load runs. Load calls CarregarOT, which reads the source
' order, reserves a new order number by inserting a minimal Calibra row whose key is kept in
' CodOT.Tag, and lists the chosen tasks. OK runs CriarOT, which validates the form, rewrites that
' reserved row, and copies the tasks with their forecasts, tools and document links, renumbering
' them through Prep pairs. Cancel or closing goes through ApagarOT, which can delete the reserved
' row.
Imports ObsaRen

''' <summary>
''' CodOT.Tag holds the key of the reserved Calibra row from the end of CarregarOT until CriarOT
''' updates it or ApagarOT deletes it. CodOT.Text can move away from Tag when the number is
''' editable. CriarOT still finds the row through Tag, and ValidarDados compares the two to decide
''' whether a uniqueness query is needed.
''' </summary>
Public Class RegOTTrfPendentes

#Region "Campos"

    ''' <summary>
    ''' Sorter for LVPreparacoes, set up in Load to compare column 0 as plain text in ascending
    ''' order. CarregarOT detaches it while items are added and reattaches it afterwards, so the
    ''' list sorts once rather than on every insert.
    ''' </summary>
    Private ReadOnly CSPreparacoes As ListViewSorter = New ListViewSorter
    Private ReadOnly DscParam As DscParametros = New DscParametros
    ''' <summary>
    ''' These helpers all receive Principal.Produto in their initialisers. The initialisers run when
    ''' the form object is constructed, before Load, so every call made from the event handlers
    ''' already sees the product setting.
    ''' </summary>
    Private ReadOnly Funcoes As Functions = New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As Parametros = New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As Properties = New Properties With {.Produto = Principal.Produto}
    Private ReadOnly Trabalhos As Trabalhos = New Trabalhos With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Language index copied from Propriedades.Idioma in Load. CarregarOT uses it to choose which
    ''' translated description columns to show. It is also passed to DscParam, both to build the
    ''' type-description column of the task query and to read that column back for each row.
    ''' </summary>
    Private Idioma As Integer
    ''' <summary>
    ''' Work-order settings copied from Propriedades in Load. ResponsavelObrigatorio styles the
    ''' Responsavel label and decides the last check in ValidarDados. BloquearNumero makes CodOT
    ''' read-only once CarregarOT has reserved the number.
    ''' </summary>
    Private OTParam As OTParam = New OTParam
    ''' <summary>
    ''' Cache of the last employee loaded. CarregarResponsavel fetches it again only when its
    ''' CodFuncionario is empty or differs from CodResponsavel.Tag.
    ''' </summary>
    Private RegFuncionario As Parametros.Funcionario = New Parametros.Funcionario
    ''' <summary>
    ''' Cache of the last work type loaded, refreshed by CarregarTipoTrabalho under the same rule.
    ''' ValidarDados reads its Sistematico flag, so the flag reflects the most recent load.
    ''' </summary>
    Private RegTipoTrabalho As Parametros.TipoTrabalho = New Parametros.TipoTrabalho

    ''' <summary>
    ''' Source order. Only CodOrdClb comes from outside. CarregarOT fills the other fields from
    ''' Calibra, stores the new number in UltOrdClb and adds task durations to TempoClb. CriarOT
    ''' then writes these values into the new row.
    ''' </summary>
    Public OTAntiga As OT = New OT
    ''' <summary>
    ''' UltAptTrf ids of the source tasks to copy. An empty list means no task is listed or copied,
    ''' yet CarregarOT still reserves the new order and CriarOT still updates it.
    ''' </summary>
    Public TrfAntigas As List(Of Integer) = New List(Of Integer)

#End Region 'Campos

#Region "Métodos Resguardados"

    ''' <summary>
    ''' Selecting the whole text on entry lets the first keystroke replace the value of CodOT or
    ''' DscOT.
    ''' </summary>
    Private Sub CodOT_GotFocus(sender As Object, e As EventArgs) Handles CodOT.GotFocus, DscOT.GotFocus

        CType(sender, TextBox).SelectAll()

    End Sub

    ''' <summary>
    ''' When the order type gives a prefix, Delete is blocked while the caret sits before any prefix
    ''' character or before its hyphen. This stops the "prefix-" part from being erased forward.
    ''' With prefix "MC", SelectionStart 0, 1 and 2 are blocked; at 3 Delete removes the first digit
    ''' normally. Backspace is handled in KeyPress.
    ''' </summary>
    Private Sub CodOT_KeyDown(sender As Object, e As KeyEventArgs) Handles CodOT.KeyDown

        If Not String.IsNullOrEmpty(OTAntiga.CodTipClb) Then

            If CodOT.SelectionStart < OTAntiga.CodTipClb.Length + 1 AndAlso e.KeyCode = Keys.Delete Then e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Limits what can be typed into CodOT by replacing refused keys with Chr(0), so no character
    ''' is entered. The prefix rules below must run before the final ValidarNumeroInteiro call,
    ''' which receives whatever character is left.
    ''' </summary>
    Private Sub CodOT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodOT.KeyPress

        If Not String.IsNullOrEmpty(OTAntiga.CodTipClb) Then

            ' Nothing may be typed inside the prefix. With prefix "MC" the text starts with the
            ' three characters "MC-", so any key pressed at SelectionStart 0, 1 or 2 is dropped.
            If CodOT.SelectionStart < OTAntiga.CodTipClb.Length + 1 Then

                e.KeyChar = Chr(0)

            ElseIf CodOT.SelectionStart = OTAntiga.CodTipClb.Length + 1 And e.KeyChar = ChrW(Keys.Back) Then

                ' Just after the hyphen, Backspace would delete the hyphen itself, so it is
                ' dropped too. With prefix "MC" this is SelectionStart 3.
                e.KeyChar = Chr(0)

            End If

            ' Caps the length at the prefix, the hyphen and six digits. Prefix "MC" allows nine
            ' characters, so a tenth key other than Backspace is dropped. The test looks at the
            ' current length, not at the selection, so a full box refuses typing even over
            ' selected text.
            If CodOT.Text.Length >= OTAntiga.CodTipClb.Length + 7 And e.KeyChar <> ChrW(Keys.Back) Then e.KeyChar = Chr(0)

        Else

            ' Without a prefix the code is at most six characters, the same width as the "000000"
            ' padding in LostFocus.
            If CodOT.Text.Length >= 6 And e.KeyChar <> ChrW(Keys.Back) Then e.KeyChar = Chr(0)

        End If

        ' Every key, including a Chr(0) set above, goes through Funcoes.ValidarNumeroInteiro, and
        ' its result becomes the character actually typed.
        e.KeyChar = CChar(Funcoes.ValidarNumeroInteiro(e.KeyChar))

    End Sub

    ''' <summary>
    ''' When focus leaves, pads the number part to six digits so codes typed short take the same
    ''' form as the generated ones.
    ''' </summary>
    Private Sub CodOT_LostFocus(sender As Object, e As EventArgs) Handles CodOT.LostFocus

        If Not String.IsNullOrEmpty(OTAntiga.CodTipClb) AndAlso IsNumeric(CodOT.Text.Replace(OTAntiga.CodTipClb & "-", "")) Then

            ' Example: prefix "MC" and text "MC-42" strip to "42", which is numeric, so the text
            ' becomes "MC-000042".
            CodOT.Text = OTAntiga.CodTipClb & "-" & CInt(CodOT.Text.Replace(OTAntiga.CodTipClb & "-", "")).ToString("000000")

        ElseIf IsNumeric(CodOT.Text) Then

            ' Without a prefix "42" becomes "000042". Text that IsNumeric rejects is left exactly
            ' as typed.
            CodOT.Text = CInt(CodOT.Text).ToString("000000")

        End If

    End Sub

    ''' <summary>
    ''' Entering either code box selects its whole text, which is the code plus description written
    ''' by the load routines, so typing a new code replaces it at once.
    ''' </summary>
    Private Sub CodResponsavel_GotFocus(sender As Object, e As EventArgs) Handles CodTipoTrabalho.GotFocus, CodResponsavel.GotFocus

        CType(sender, TextBox).SelectAll()

    End Sub

    ''' <summary>
    ''' F4 opens the employee picker, the same as clicking the Responsavel label.
    ''' </summary>
    Private Sub CodResponsavel_KeyDown(sender As Object, e As KeyEventArgs) Handles CodResponsavel.KeyDown

        If e.KeyCode = Keys.F4 Then SeleccionarResponsavel()

    End Sub

    ''' <summary>
    ''' CodResponsavel.Tag holds the employee code, while Text shows what CarregarResponsavel wrote.
    ''' This handler decides whether the user kept that display or typed a new code, then reloads
    ''' from the result.
    ''' </summary>
    Private Sub CodResponsavel_LostFocus(sender As Object, e As EventArgs) Handles CodResponsavel.LostFocus

        If CodResponsavel.Text = "" Then

            ' Empty text clears the code, so CarregarResponsavel runs with an empty code.
            CodResponsavel.Tag = ""

        ElseIf CodResponsavel.Tag <> "" Then

            ' If the text still starts with the stored code, it is treated as the unchanged
            ' display and Tag stays. Otherwise the typed text becomes the code. Example: Tag "F01"
            ' with Text "F01 ..." keeps "F01", while typing "F02" sets Tag to "F02". The
            ' StartsWith test is case-sensitive.
            If Not CodResponsavel.Text.StartsWith(CodResponsavel.Tag) Then CodResponsavel.Tag = CodResponsavel.Text

        Else

            ' With no stored code yet, whatever was typed becomes the code.
            CodResponsavel.Tag = CodResponsavel.Text

        End If

        ' Reloads and redisplays using the code just resolved. Because the load routine rewrites
        ' Text, the next LostFocus compares against the new display.
        CarregarResponsavel()

    End Sub

    ''' <summary>
    ''' F4 opens the work-type picker, the same as clicking the TipoTrabalho label.
    ''' </summary>
    Private Sub CodTipoTrabalho_KeyDown(sender As Object, e As KeyEventArgs) Handles CodTipoTrabalho.KeyDown

        If e.KeyCode = Keys.F4 Then SeleccionarTipoTrabalho()

    End Sub

    ''' <summary>
    ''' Works like CodResponsavel_LostFocus: empty text clears the code, a text still starting with
    ''' the stored code keeps it, and any other text becomes the new code before
    ''' CarregarTipoTrabalho reloads.
    ''' </summary>
    Private Sub CodTipoTrabalho_LostFocus(sender As Object, e As EventArgs) Handles CodTipoTrabalho.LostFocus

        If CodTipoTrabalho.Text = "" Then

            CodTipoTrabalho.Tag = ""

        ElseIf CodTipoTrabalho.Tag <> "" Then

            ' Example: Tag "T1" with the displayed "T1 ..." keeps "T1", while typing "T2" makes
            ' "T2" the code.
            If Not CodTipoTrabalho.Text.StartsWith(CodTipoTrabalho.Tag) Then CodTipoTrabalho.Tag = CodTipoTrabalho.Text

        Else

            CodTipoTrabalho.Tag = CodTipoTrabalho.Text

        End If

        CarregarTipoTrabalho()

    End Sub

    ''' <summary>
    ''' Draws a one-pixel LightSteelBlue frame around the status box.
    ''' </summary>
    Private Sub EstadoOT_Paint(sender As Object, e As PaintEventArgs) Handles EstadoOT.Paint

        ' Width and height are reduced by one because DrawRectangle covers x through x + width. A
        ' full-size rectangle would put the right and bottom edges just outside the control, where
        ' they would be clipped.
        Dim Rect As Rectangle = New Rectangle(0, 0, EstadoOT.Width - 1, EstadoOT.Height - 1)

        e.Graphics.DrawRectangle(Pens.LightSteelBlue, Rect)

    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        ' The access code checked depends on Principal.Modulo: "PAR003" when it is "Parque",
        ' otherwise "MAN001". If access is refused the handler returns and nothing is written.
        If Not Funcoes.VerificarAcesso(Principal.Utilizador, If(Principal.Modulo = "Parque", "PAR003", "MAN001"), True) Then Return

        ' OK stays disabled while CriarOT makes its many database writes, so a second click cannot
        ' start a second copy. It is enabled again afterwards.
        OK.Enabled = False
        ' Setting DialogResult to OK closes the modal form, and this happens only when CriarOT
        ' returns True. On False the form stays open with the message from ValidarDados or the
        ' failed update.
        If CriarOT() Then DialogResult = DialogResult.OK
        OK.Enabled = True

    End Sub

    Private Sub RegOTTrfPendentes_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' When FechadoPeloUtilizador returns True, closing goes through the same confirmation as
        ' Cancelar. If the reserved row is deleted, DialogResult becomes Cancel; otherwise it
        ' becomes None.
        If FechadoPeloUtilizador(Me, e) Then

            If ApagarOT() Then

                DialogResult = DialogResult.Cancel

            Else

                DialogResult = DialogResult.None

            End If

        End If

    End Sub

    ''' <summary>
    ''' Reads Idioma and OTParam before anything else, because the label styling and CarregarOT both
    ''' depend on them. Then it sets captions, builds the list columns, and finally reserves the new
    ''' order.
    ''' </summary>
    Private Sub RegOTTrfPendentes_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Idioma = Propriedades.Idioma
        OTParam = Propriedades.OTParam

        With Funcoes

            ' The icon is made from a resource bitmap. Every caption is looked up through
            ' Funcoes.LoadString, so the texts follow the language configured for the product.
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.TipTrabalho)
            Text = .LoadString("F1003")
            LBCodOT.Text = .LoadString("F0974") & ":"
            LBDscOT.Text = .LoadString("F0137") & ":"
            TipoTrabalho.Text = .LoadString("F1296")
            LBData.Text = .LoadString("F4446") & ":"
            ' A bold brown label marks the responsible employee as mandatory, matching the last
            ' check in ValidarDados. When the field is optional the label keeps the normal font
            ' and colour.
            Responsavel.Font = New Font(Responsavel.Font, If(OTParam.ResponsavelObrigatorio, FontStyle.Bold, FontStyle.Regular))
            Responsavel.ForeColor = If(OTParam.ResponsavelObrigatorio, Color.Brown, SystemColors.ControlText)
            Responsavel.Text = .LoadString("F0908")
            LBPreparacoes.Text = .LoadString("F4439") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")

        End With

        With LVPreparacoes

            .Clear()
            ' The four columns are filled by CarregarOT in this order: item number, plan or
            ' preparation code with description, type code with description, and status text.
            ' Their widths are in pixels.
            .Columns.Add(Funcoes.LoadString("F0926"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F1934"), 310, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F2508"), 200, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0095"), 150, HorizontalAlignment.Left)
            ' Comparing column 0 as text works because CarregarOT pads item numbers to three
            ' digits: "009" sorts before "010", whereas "9" and "10" would sort the other way.
            ' From 1000 items the padding no longer holds, and "1000" would sort before "101".
            CSPreparacoes.Data = False
            CSPreparacoes.Numeric = False
            CSPreparacoes.SortColumn = 0
            CSPreparacoes.Order = SortOrder.Ascending
            .ListViewItemSorter = CSPreparacoes
            .Sort()

        End With

        ' If the reservation insert fails, CarregarOT returns False. Setting DialogResult to
        ' Cancel then ends the modal form, and no Calibra row has been created.
        If Not CarregarOT() Then DialogResult = DialogResult.Cancel

        ' The new order already has its number and description, so focus starts on the work type,
        ' which ValidarDados requires.
        ActiveControl = CodTipoTrabalho

    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click

        ' Cancelar closes only after ApagarOT has deleted the reserved row. If the user answers No
        ' or the delete fails, DialogResult None keeps the form open.
        If ApagarOT() Then

            DialogResult = DialogResult.Cancel

        Else

            DialogResult = DialogResult.None

        End If

    End Sub

    Private Sub TipoTrabalho_Click(sender As Object, e As EventArgs) Handles TipoTrabalho.Click

        ' Opens the picker, then returns focus to the code box. Its later LostFocus re-examines
        ' the text that CarregarTipoTrabalho wrote.
        SeleccionarTipoTrabalho()
        CodTipoTrabalho.Focus()

    End Sub

    Private Sub Responsavel_Click(sender As Object, e As EventArgs) Handles Responsavel.Click

        ' Same pattern for the employee: pick, then focus CodResponsavel so its LostFocus handling
        ' applies to the loaded display.
        SeleccionarResponsavel()
        CodResponsavel.Focus()

    End Sub

#End Region 'Métodos Resguardados

#Region "Métodos Públicos"

    ''' <summary>
    ''' Deletes the reserved order row after confirmation and returns whether it was deleted. Only
    ''' that row needs removing: task, forecast, tool and link rows are written only inside CriarOT
    ''' after its update succeeds, and in that case CriarOT returns True and the form closes with
    ''' OK.
    ''' </summary>
    Public Function ApagarOT() As Boolean

        ' The question text key depends on the product: "F4454" for AWW or AWWE, "F4453" for any
        ' other. DefaultButton2 makes No the default, so pressing Enter keeps the order.
        If MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4454", "F4453")), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funcoes.LoadString("F0020")) = MsgBoxResult.Yes Then

            ' The delete targets CodOT.Tag, the key written by CarregarOT, not the possibly edited
            ' CodOT.Text. The result of BDDelete becomes the return value.
            If Funcoes.BDDelete("DELETE FROM Calibra WHERE CodOrdClb = '" & Funcoes.FixString(CodOT.Tag) & "'", Principal.Utilizador) Then

                Return True

            Else

                Return False

            End If

        Else

            ' Answering No returns False, which both callers turn into DialogResult None.
            Return False

        End If

    End Function

    ''' <summary>
    ''' Reads the source order, reserves the new order number by inserting a minimal Calibra row,
    ''' fills the controls, lists the selected tasks and adds up their durations. Returns True
    ''' exactly when the reservation insert succeeds. Errors while reading the source order or
    ''' listing its tasks are only shown in the Erro form and do not change the result.
    ''' </summary>
    Public Function CarregarOT() As Boolean

        Dim SQLComando As String = String.Empty
        Dim ItensList As List(Of ListViewItem) = New List(Of ListViewItem)
        ' Running item number shown in column 0, starting at 1 and advanced once per listed task.
        Dim Item As Integer = 1
        Dim TxtAux As String = String.Empty

        ' Reads the source order fields that CriarOT later copies into the new row, matched by
        ' OTAntiga.CodOrdClb.
        SQLComando = "SELECT CodTipClb, " &
                     "DscOrdClb, " &
                     "CodObjeto, " &
                     "CodSistem, " &
                     "FlgTipEnt, " &
                     "CodCenCst, " &
                     "CodCliNte, " &
                     "FlgIntExt, " &
                     "CodEspCld, " &
                     "CodForNcd " &
                     "FROM Calibra " &
                     "WHERE CodOrdClb = '" & Funcoes.FixString(OTAntiga.CodOrdClb) & "'"

        Using Ds As DataSet = Funcoes.BDSelect(SQLComando)

            ' With no matching row, OTAntiga keeps its current values. For a fresh OT these are
            ' Nothing strings and FlgIntExt False, and the method still goes on to reserve a
            ' number.
            If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then

                Try

                    With Ds.Tables(0).Rows(0)

                        ' Each null column becomes an empty string, except FlgIntExt, which
                        ' becomes True.
                        OTAntiga.CodTipClb = If(Not .IsNull("CodTipClb"), .Item("CodTipClb"), "")
                        OTAntiga.DscOrdClb = If(Not .IsNull("DscOrdClb"), .Item("DscOrdClb"), "")
                        OTAntiga.CodObjeto = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                        OTAntiga.CodSistem = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")
                        OTAntiga.FlgTipEnt = If(Not .IsNull("FlgTipEnt"), .Item("FlgTipEnt"), "")
                        OTAntiga.CodCenCst = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                        OTAntiga.CodCliNte = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                        OTAntiga.FlgIntExt = If(Not .IsNull("FlgIntExt"), .Item("FlgIntExt"), True)
                        OTAntiga.CodEspCld = If(Not .IsNull("CodEspCld"), .Item("CodEspCld"), "")
                        OTAntiga.CodForNcd = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")

                    End With

                Catch ex As Exception

                    ' Shows the exception text in the Erro form and carries on, leaving OTAntiga
                    ' partly filled up to the failing column.
                    Using F As Erro = New Erro With {.Produto = Principal.Produto}

                        F.CodErro.Text = ex.Message
                        F.ShowDialog()

                    End Using

                End Try

            End If

            Ds.Clear()

        End Using

        ' Array of three parameters (indexes 0 to 2): just enough to reserve the number and key of
        ' the new row.
        Dim Parametro(2) As Functions.Param

        ' CalcularCódigoOT gives the next number for the order type of the source order. UltOrdClb
        ' keeps it as a string so it can be joined into the key.
        OTAntiga.UltOrdClb = Funcoes.CalcularCódigoOT(OTAntiga.CodTipClb)
        Parametro(0).Campo = "UltOrdClb"
        Parametro(0).Tipo = DbType.Double
        Parametro(0).Valor = OTAntiga.UltOrdClb
        Parametro(1).Campo = "CodOrdClb"
        Parametro(1).Tipo = DbType.String
        ' The key is "type-number" when the order has a type, otherwise the number alone: type
        ' "MC" with number 57 gives "MC-57". CodOT.Tag below repeats the same expression and must
        ' stay identical, since it is how CriarOT and ApagarOT find this row again.
        Parametro(1).Valor = If(Not String.IsNullOrEmpty(OTAntiga.CodTipClb), OTAntiga.CodTipClb & "-" & OTAntiga.UltOrdClb, OTAntiga.UltOrdClb)
        Parametro(2).Campo = "CodTipClb"
        Parametro(2).Tipo = DbType.String
        Parametro(2).Valor = OTAntiga.CodTipClb

        ' The controls are filled only after this insert succeeds. On failure the method returns
        ' False without touching them.
        If Funcoes.BDInserir("Calibra", Parametro, Principal.Utilizador) Then

            ' When BloquearNumero is set the reserved number cannot be edited, so CodOT.Text stays
            ' equal to CodOT.Tag and ValidarDados never runs its uniqueness query.
            CodOT.ReadOnly = OTParam.BloquearNumero
            CodOT.Tag = If(Not String.IsNullOrEmpty(OTAntiga.CodTipClb), OTAntiga.CodTipClb & "-" & OTAntiga.UltOrdClb, OTAntiga.UltOrdClb)
            CodOT.Text = CodOT.Tag
            DscOT.Text = OTAntiga.DscOrdClb
            ' The status box shows a fixed text from resource key "F0417".
            EstadoOT.Text = Funcoes.LoadString("F0417")
            TxtAux = ""

            With LVPreparacoes

                .Items.Clear()
                ' The sorter is detached and painting suspended so that adding items causes
                ' neither a sort nor a redraw each time. Both are restored once the list is
                ' filled.
                .ListViewItemSorter = Nothing
                .BeginUpdate()

                ' Builds a comma-separated id list for an SQL IN clause: [3, 7, 12] becomes "3, 7,
                ' 12".
                For Each Trf As Integer In TrfAntigas

                    TxtAux &= If(TxtAux = "", "", ", ") & Trf

                Next

                ' With no ids no query runs and the list stays empty. TempoClb is then not added
                ' to.
                If TxtAux <> "" Then

                    ' From here TxtAux holds the WHERE clause, and later it is reused for each
                    ' row's display text.
                    TxtAux = "WHERE TarefasOts.CodOrdClb = '" & Funcoes.FixString(OTAntiga.CodOrdClb) & "' AND " &
                             "TarefasOts.UltAptTrf IN (" & TxtAux & ") "

                    ' Only active tasks are listed, and the literal depends on the engine: True
                    ' for JET, 1 for SQL. Any other MotorBD value adds no active filter at all.
                    If Propriedades.MotorBD = "JET" Then

                        TxtAux &= "AND TarefasOts.FlgActivo = True "

                    ElseIf Propriedades.MotorBD = "SQL" Then

                        TxtAux &= "AND TarefasOts.FlgActivo = 1 "

                    End If

                    ' Task and library tables share description column names, so they are aliased
                    ' with T and B prefixes for the fallback chain below. The nested parentheses
                    ' around the two LEFT JOINs are the form JET accepts for several joins. The
                    ' column built by DscParam.DscTipPreparacao(Idioma) is read back per row by
                    ' DscTipPreparacao(R, Idioma, True). Ordering by UltAptTrf matches the order
                    ' CriarOT copies in.
                    SQLComando = "SELECT TarefasOts.CodTipPrp, " &
                                 "TarefasOts.CodPlnMan, " &
                                 "TarefasOts.DscPlnManBA As TDscPlnManBA, " &
                                 "TarefasOts.DscPlnManBR As TDscPlnManBR, " &
                                 "TarefasOts.DscPlnManCN As TDscPlnManCN, " &
                                 "TarefasOts.DscPlnManCZ As TDscPlnManCZ, " &
                                 "TarefasOts.DscPlnManDE As TDscPlnManDE, " &
                                 "TarefasOts.DscPlnManEN As TDscPlnManEN, " &
                                 "TarefasOts.DscPlnManES As TDscPlnManES, " &
                                 "TarefasOts.DscPlnManFR As TDscPlnManFR, " &
                                 "TarefasOts.DscPlnManHR As TDscPlnManHR, " &
                                 "TarefasOts.DscPlnManHU As TDscPlnManHU, " &
                                 "TarefasOts.DscPlnManIT As TDscPlnManIT, " &
                                 "TarefasOts.DscPlnManNL As TDscPlnManNL, " &
                                 "TarefasOts.DscPlnManNO As TDscPlnManNO, " &
                                 "TarefasOts.DscPlnManPL As TDscPlnManPL, " &
                                 "TarefasOts.DscPlnMan As TDscPlnMan, " &
                                 "TarefasOts.DscPlnManRO As TDscPlnManRO, " &
                                 "TarefasOts.DscPlnManRU As TDscPlnManRU, " &
                                 "TarefasOts.DscPlnManSA As TDscPlnManSA, " &
                                 "TarefasOts.DscPlnManSR As TDscPlnManSR, " &
                                 "TarefasOts.DscPlnManTH As TDscPlnManTH, " &
                                 "TarefasOts.DscPlnManVN As TDscPlnManVN, " &
                                 "Biblioteca.DscPlnManBA As BDscPlnManBA, " &
                                 "Biblioteca.DscPlnManBR As BDscPlnManBR, " &
                                 "Biblioteca.DscPlnManCN As BDscPlnManCN, " &
                                 "Biblioteca.DscPlnManCZ As BDscPlnManCZ, " &
                                 "Biblioteca.DscPlnManDE As BDscPlnManDE, " &
                                 "Biblioteca.DscPlnManEN As BDscPlnManEN, " &
                                 "Biblioteca.DscPlnManES As BDscPlnManES, " &
                                 "Biblioteca.DscPlnManFR As BDscPlnManFR, " &
                                 "Biblioteca.DscPlnManHR As BDscPlnManHR, " &
                                 "Biblioteca.DscPlnManHU As BDscPlnManHU, " &
                                 "Biblioteca.DscPlnManIT As BDscPlnManIT, " &
                                 "Biblioteca.DscPlnManNL As BDscPlnManNL, " &
                                 "Biblioteca.DscPlnManNO As BDscPlnManNO, " &
                                 "Biblioteca.DscPlnManPL As BDscPlnManPL, " &
                                 "Biblioteca.DscPlnMan As BDscPlnMan, " &
                                 "Biblioteca.DscPlnManRO As BDscPlnManRO, " &
                                 "Biblioteca.DscPlnManRU As BDscPlnManRU, " &
                                 "Biblioteca.DscPlnManSA As BDscPlnManSA, " &
                                 "Biblioteca.DscPlnManSR As BDscPlnManSR, " &
                                 "Biblioteca.DscPlnManTH As BDscPlnManTH, " &
                                 "Biblioteca.DscPlnManVN As BDscPlnManVN, " &
                                 "TarefasOts.CodPlnPrp, " &
                                 "TarefasOts.DscPlnPrp, " &
                                 "Biblioteca.CodTipPrd, " &
                                 DscParam.DscTipPreparacao(Idioma) & ", " &
                                 "TarefasOts.RlzPlnMan, " &
                                 "TarefasOts.ResPlnMan, " &
                                 "TarefasOts.TdmPlnPrp " &
                                 "FROM ((TarefasOts " &
                                 "LEFT JOIN Biblioteca On TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) " &
                                 "LEFT JOIN TiposTrbPdr On Biblioteca.CodTipPrd = TiposTrbPdr.CodTipPrd) " & TxtAux &
                                 "ORDER BY TarefasOts.UltAptTrf"

                    Using Ds As DataSet = Funcoes.BDSelect(SQLComando)

                        ' An empty result table simply adds nothing, but the sorter and update
                        ' state are still restored below.
                        If Ds.Tables.Count <> 0 Then

                            Try

                                For Each R As DataRow In Ds.Tables(0).Rows

                                    ' Item 1 is shown as "001". Padding to three digits is what
                                    ' lets the text sorter keep numeric order.
                                    Dim LVI As ListViewItem = New ListViewItem With {.Text = Item.ToString("000")}

                                    ' TxtAux is reset for each row so a row without a plan code
                                    ' does not show the previous row's text.
                                    TxtAux = ""

                                    ' Rows with type "B", compared in upper case, show the
                                    ' maintenance plan code with a description. Rows with type "P"
                                    ' use the preparation plan fields instead.
                                    If Not R.IsNull("CodTipPrp") AndAlso R.Item("CodTipPrp").ToString.ToUpper = "B" Then

                                        ' Without a plan code column 1 stays empty, even if
                                        ' descriptions exist.
                                        If Not R.IsNull("CodPlnMan") AndAlso R.Item("CodPlnMan") <> "" Then

                                            TxtAux = R.Item("CodPlnMan")

                                            ' For each language the description comes from the
                                            ' first non-empty of: the task's translation, the
                                            ' library's translation, the task's default text, the
                                            ' library's default text. Example with Idioma 1:
                                            ' TDscPlnManES empty and BDscPlnManES filled gives
                                            ' "code - " plus the library text. When all four are
                                            ' empty only the code is shown.
                                            If Idioma = 0 Then ' Inglês

                                                If Not R.IsNull("TDscPlnManEN") AndAlso R.Item("TDscPlnManEN") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManEN")

                                                ElseIf Not R.IsNull("BDscPlnManEN") AndAlso R.Item("BDscPlnManEN") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManEN")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 1 Then ' Espanhol

                                                If Not R.IsNull("TDscPlnManES") AndAlso R.Item("TDscPlnManES") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManES")

                                                ElseIf Not R.IsNull("BDscPlnManES") AndAlso R.Item("BDscPlnManES") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManES")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 2 Then ' Português

                                                ' This index has no translated columns of its own,
                                                ' so only the two default texts are tried.
                                                If Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 3 Then ' Romeno

                                                If Not R.IsNull("TDscPlnManRO") AndAlso R.Item("TDscPlnManRO") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManRO")

                                                ElseIf Not R.IsNull("BDscPlnManRO") AndAlso R.Item("BDscPlnManRO") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManRO")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 4 Then ' Francês

                                                If Not R.IsNull("TDscPlnManFR") AndAlso R.Item("TDscPlnManFR") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManFR")

                                                ElseIf Not R.IsNull("BDscPlnManFR") AndAlso R.Item("BDscPlnManFR") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManFR")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 5 Then

                                                ' Same four-step fallback as the other languages,
                                                ' using the BR columns.
                                                If Not R.IsNull("TDscPlnManBR") AndAlso R.Item("TDscPlnManBR") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManBR")

                                                ElseIf Not R.IsNull("BDscPlnManBR") AndAlso R.Item("BDscPlnManBR") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManBR")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 6 Then ' Russo

                                                If Not R.IsNull("TDscPlnManRU") AndAlso R.Item("TDscPlnManRU") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManRU")

                                                ElseIf Not R.IsNull("BDscPlnManRU") AndAlso R.Item("BDscPlnManRU") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManRU")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 7 Then ' Vietnamita

                                                If Not R.IsNull("TDscPlnManVN") AndAlso R.Item("TDscPlnManVN") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManVN")

                                                ElseIf Not R.IsNull("BDscPlnManVN") AndAlso R.Item("BDscPlnManVN") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManVN")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 8 Then ' Italiano

                                                If Not R.IsNull("TDscPlnManIT") AndAlso R.Item("TDscPlnManIT") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManIT")

                                                ElseIf Not R.IsNull("BDscPlnManIT") AndAlso R.Item("BDscPlnManIT") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManIT")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 9 Then ' Checo

                                                If Not R.IsNull("TDscPlnManCZ") AndAlso R.Item("TDscPlnManCZ") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManCZ")

                                                ElseIf Not R.IsNull("BDscPlnManCZ") AndAlso R.Item("BDscPlnManCZ") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManCZ")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 10 Then ' Polaco

                                                If Not R.IsNull("TDscPlnManPL") AndAlso R.Item("TDscPlnManPL") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManPL")

                                                ElseIf Not R.IsNull("BDscPlnManPL") AndAlso R.Item("BDscPlnManPL") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManPL")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 11 Then ' Norueguês

                                                If Not R.IsNull("TDscPlnManNO") AndAlso R.Item("TDscPlnManNO") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManNO")

                                                ElseIf Not R.IsNull("BDscPlnManNO") AndAlso R.Item("BDscPlnManNO") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManNO")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 12 Then ' Tailandês

                                                If Not R.IsNull("TDscPlnManTH") AndAlso R.Item("TDscPlnManTH") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManTH")

                                                ElseIf Not R.IsNull("BDscPlnManTH") AndAlso R.Item("BDscPlnManTH") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManTH")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 13 Then ' Alemão

                                                If Not R.IsNull("TDscPlnManDE") AndAlso R.Item("TDscPlnManDE") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManDE")

                                                ElseIf Not R.IsNull("BDscPlnManDE") AndAlso R.Item("BDscPlnManDE") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManDE")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 14 Then ' Chinês

                                                If Not R.IsNull("TDscPlnManCN") AndAlso R.Item("TDscPlnManCN") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManCN")

                                                ElseIf Not R.IsNull("BDscPlnManCN") AndAlso R.Item("BDscPlnManCN") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManCN")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 15 Then

                                                ' Same four-step fallback, using the SA columns.
                                                If Not R.IsNull("TDscPlnManSA") AndAlso R.Item("TDscPlnManSA") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManSA")

                                                ElseIf Not R.IsNull("BDscPlnManSA") AndAlso R.Item("BDscPlnManSA") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManSA")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 16 Then ' Holandês

                                                If Not R.IsNull("TDscPlnManNL") AndAlso R.Item("TDscPlnManNL") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManNL")

                                                ElseIf Not R.IsNull("BDscPlnManNL") AndAlso R.Item("BDscPlnManNL") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManNL")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 17 Then ' Húngaro

                                                If Not R.IsNull("TDscPlnManHU") AndAlso R.Item("TDscPlnManHU") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManHU")

                                                ElseIf Not R.IsNull("BDscPlnManHU") AndAlso R.Item("BDscPlnManHU") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManHU")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 18 Then ' Croata

                                                If Not R.IsNull("TDscPlnManHR") AndAlso R.Item("TDscPlnManHR") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManHR")

                                                ElseIf Not R.IsNull("BDscPlnManHR") AndAlso R.Item("BDscPlnManHR") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManHR")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 19 Then

                                                ' Same four-step fallback, using the BA columns.
                                                If Not R.IsNull("TDscPlnManBA") AndAlso R.Item("TDscPlnManBA") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManBA")

                                                ElseIf Not R.IsNull("BDscPlnManBA") AndAlso R.Item("BDscPlnManBA") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManBA")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            ElseIf Idioma = 20 Then ' Sérvio

                                                If Not R.IsNull("TDscPlnManSR") AndAlso R.Item("TDscPlnManSR") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnManSR")

                                                ElseIf Not R.IsNull("BDscPlnManSR") AndAlso R.Item("BDscPlnManSR") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnManSR")

                                                ElseIf Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            Else

                                                ' Any index not listed above, negative ones
                                                ' included, uses only the default texts.
                                                If Not R.IsNull("TDscPlnMan") AndAlso R.Item("TDscPlnMan") <> "" Then ' Pt

                                                    TxtAux = TxtAux & " - " & R.Item("TDscPlnMan")

                                                ElseIf Not R.IsNull("BDscPlnMan") AndAlso R.Item("BDscPlnMan") <> "" Then

                                                    TxtAux = TxtAux & " - " & R.Item("BDscPlnMan")

                                                End If

                                            End If

                                        End If

                                        ' Adds column 1 for a type "B" row, either the code with a
                                        ' description, the bare code, or an empty string.
                                        LVI.SubItems.Add(TxtAux)

                                    ElseIf Not R.IsNull("CodTipPrp") AndAlso R.Item("CodTipPrp").ToString.ToUpper = "P" Then

                                        If Not R.IsNull("CodPlnPrp") AndAlso R.Item("CodPlnPrp") <> "" Then

                                            ' Shows the preparation code, then " - " and its
                                            ' description only when that description is non-empty.
                                            ' Example: "P10" with "Check" gives "P10 - Check", and
                                            ' "P10" with an empty description gives "P10".
                                            TxtAux = R.Item("CodPlnPrp") & If(Not R.IsNull("DscPlnPrp") AndAlso R.Item("DscPlnPrp") <> "", " - " & R.Item("DscPlnPrp"), "")

                                        End If

                                        LVI.SubItems.Add(TxtAux)

                                    End If

                                    ' Column 2 shows the library type code followed by whatever
                                    ' DscTipPreparacao returns for this row. A task without a
                                    ' library row gets a null type from the LEFT JOIN and an empty
                                    ' column.
                                    TxtAux = ""

                                    If Not R.IsNull("CodTipPrd") AndAlso R.Item("CodTipPrd") <> "" Then

                                        TxtAux = R.Item("CodTipPrd") & DscParam.DscTipPreparacao(R, Idioma, True)

                                    End If

                                    LVI.SubItems.Add(TxtAux)

                                    ' Column 3: when RlzPlnMan is true the text joins key "F2539"
                                    ' with "F0075" or "F4438", chosen by ResPlnMan; otherwise it
                                    ' is key "F2349" alone. A null RlzPlnMan or ResPlnMan counts
                                    ' as false.
                                    If Not R.IsNull("RlzPlnMan") AndAlso R.Item("RlzPlnMan") Then

                                        LVI.SubItems.Add(Funcoes.LoadString("F2539") & " - " & Funcoes.LoadString(If(Not R.IsNull("ResPlnMan") AndAlso R.Item("ResPlnMan"), "F0075", "F4438")))

                                    Else

                                        LVI.SubItems.Add(Funcoes.LoadString("F2349"))

                                    End If

                                    ' Items are collected in ItensList and added in one AddRange
                                    ' after the loop. An exception part way through therefore
                                    ' leaves the list empty rather than partly filled, although
                                    ' TempoClb keeps what was already added.
                                    ItensList.Add(LVI)

                                    Item += 1
                                    ' TdmPlnPrp is added to TempoClb, with null counting as 0.
                                    ' CriarOT stores the sum as Tempo_Clb and adds it as hours to
                                    ' the planned start: 1.5 and 2 give 3.5.
                                    OTAntiga.TempoClb += If(Not R.IsNull("TdmPlnPrp"), R.Item("TdmPlnPrp"), 0)

                                Next

                                .Items.AddRange(ItensList.ToArray)

                            Catch ex As Exception

                                Using F As Erro = New Erro With {.Produto = Principal.Produto}

                                    F.CodErro.Text = ex.Message
                                    F.ShowDialog()

                                End Using

                            End Try

                        End If

                        Ds.Clear()

                    End Using

                End If

                ' Reattaching the sorter and calling Sort orders by column 0. EndUpdate then
                ' repaints the list once.
                .ListViewItemSorter = CSPreparacoes
                .Sort()
                .EndUpdate()

            End With

            ' RedimListView is called after EndUpdate, once the items are in place.
            Funcoes.RedimListView(LVPreparacoes)

            ' Returns True whenever the reservation succeeded, even if listing the tasks failed.
            ' The reserved row now exists either way.
            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Loads the employee whose code is in CodResponsavel.Tag and shows it. The record is fetched
    ''' only when the cached RegFuncionario has no code or a different one, so repeated LostFocus
    ''' events with an unchanged code cost no database call. With an empty Tag the test is always
    ''' true, so it reloads each time.
    ''' </summary>
    Public Sub CarregarResponsavel()

        With RegFuncionario

            If String.IsNullOrEmpty(.CodFuncionario) OrElse .CodFuncionario <> CodResponsavel.Tag Then

                .CodFuncionario = CodResponsavel.Tag

                ' The loader depends on Principal.LoginEntidade. Tag "CenCusto" with a non-empty
                ' CodeText uses scope "I", and Tag "Cliente" uses "E", both passing that CodeText.
                ' Anything else, including an empty CodeText, loads through Principal.Utilizador.
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then

                    Parametros.CarregarFuncionario(RegFuncionario, "I", Principal.LoginEntidade.CodeText)

                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then

                    Parametros.CarregarFuncionario(RegFuncionario, "E", Principal.LoginEntidade.CodeText)

                Else

                    Parametros.CarregarFuncionario(RegFuncionario, Principal.Utilizador)

                End If

            End If

            ' Tag and Text are rewritten from the record, so Tag ends as whatever code
            ' CarregarFuncionario left in CodFuncionario. The display is in upper case.
            CodResponsavel.Tag = .CodFuncionario
            CodResponsavel.Text = .Texto.ToUpper
            ' Inactive employees are shown in grey only for products AWW, IWW and MWW. Every other
            ' product uses the normal text colour.
            CodResponsavel.ForeColor = If(.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.ControlText)

        End With

    End Sub

    ''' <summary>
    ''' Loads the work type whose code is in CodTipoTrabalho.Tag, with the same caching rule as
    ''' CarregarResponsavel: fetch only when the cached code is empty or different.
    ''' </summary>
    Public Sub CarregarTipoTrabalho()

        With RegTipoTrabalho

            If String.IsNullOrEmpty(.CodTipoTrabalho) OrElse .CodTipoTrabalho <> CodTipoTrabalho.Tag Then

                .CodTipoTrabalho = CodTipoTrabalho.Tag
                Parametros.CarregarTipoTrabalho(RegTipoTrabalho)

            End If

            ' Tag and Text are rewritten from the record. ValidarDados later rejects an empty text
            ' or the text "<-->", and checks the Sistematico flag of this same cached record.
            CodTipoTrabalho.Tag = .CodTipoTrabalho
            CodTipoTrabalho.Text = .Texto.ToUpper

        End With

    End Sub

    ''' <summary>
    ''' Validates the form, rewrites the reserved row with the full order, then copies the selected
    ''' tasks and their forecasts, tools and document links. Returns False only when validation or
    ''' the Calibra update fails. Once the update succeeds it returns True whatever happens in the
    ''' copies, whose errors are shown only in the Erro form.
    ''' </summary>
    Public Function CriarOT() As Boolean

        If ValidarDados() Then

            With Funcoes

                ' Array of 22 parameters (indexes 0 to 21) for the Calibra update.
                Dim Parametro(21) As Functions.Param

                Parametro(0).Campo = "UltOrdClb"
                Parametro(0).Tipo = DbType.Double
                ' Number part of the possibly edited code: "MC-000042" with prefix "MC" gives
                ' "000042", sent as a Double.
                Parametro(0).Valor = If(Not String.IsNullOrEmpty(OTAntiga.CodTipClb), CodOT.Text.Replace(OTAntiga.CodTipClb & "-", ""), CodOT.Text)
                Parametro(1).Campo = "CodOrdClb"
                Parametro(1).Tipo = DbType.String
                ' The new key may differ from CodOT.Tag when the number was edited. The WHERE
                ' clause below still locates the row by the key CarregarOT inserted.
                Parametro(1).Valor = CodOT.Text
                Parametro(2).Campo = "CodTipClb"
                Parametro(2).Tipo = DbType.String
                Parametro(2).Valor = OTAntiga.CodTipClb
                Parametro(3).Campo = "DscOrdClb"
                Parametro(3).Tipo = DbType.String
                Parametro(3).Valor = DscOT.Text
                Parametro(4).Campo = "StaOrdClb"
                Parametro(4).Tipo = DbType.String
                ' The new order is written with the fixed status value "PR".
                Parametro(4).Valor = "PR"
                Parametro(5).Campo = "FlgTipEnt"
                Parametro(5).Tipo = DbType.String
                Parametro(5).Valor = OTAntiga.FlgTipEnt
                Parametro(6).Campo = "CodObjeto"
                Parametro(6).Tipo = DbType.String
                Parametro(6).Valor = OTAntiga.CodObjeto
                Parametro(7).Campo = "CodSistem"
                Parametro(7).Tipo = DbType.String
                Parametro(7).Valor = OTAntiga.CodSistem
                Parametro(8).Campo = "CodCenCst"
                Parametro(8).Tipo = DbType.String
                Parametro(8).Valor = OTAntiga.CodCenCst
                Parametro(9).Campo = "CodCliNte"
                Parametro(9).Tipo = DbType.String
                Parametro(9).Valor = OTAntiga.CodCliNte
                Parametro(10).Campo = "CodTipTrb"
                Parametro(10).Tipo = DbType.String
                ' The work type code comes from Tag, not from the displayed text.
                Parametro(10).Valor = CodTipoTrabalho.Tag
                Parametro(11).Campo = "Tempo_Clb"
                Parametro(11).Tipo = DbType.Double
                Parametro(11).Valor = OTAntiga.TempoClb
                Parametro(12).Campo = "CriOrdClb"
                Parametro(12).Tipo = DbType.Double
                ' The fixed value 3 is written to CriOrdClb for every order made here.
                Parametro(12).Valor = 3
                Parametro(13).Campo = "FlgIntExt"
                Parametro(13).Tipo = DbType.Boolean
                Parametro(13).Valor = OTAntiga.FlgIntExt
                Parametro(14).Campo = "CodEspCld"
                Parametro(14).Tipo = DbType.String
                Parametro(14).Valor = OTAntiga.CodEspCld
                Parametro(15).Campo = "CodForNcd"
                Parametro(15).Tipo = DbType.String
                Parametro(15).Valor = OTAntiga.CodForNcd
                Parametro(16).Campo = "CodFunCnr"
                Parametro(16).Tipo = DbType.String
                ' The responsible employee code comes from Tag. It may be empty when OTParam does
                ' not make the field mandatory.
                Parametro(16).Valor = CodResponsavel.Tag
                Parametro(17).Campo = "DatProClb"
                Parametro(17).Tipo = DbType.DateTime
                ' The planned start is date and time joined by a space. ValidarDados has already
                ' checked with IsDate that this string parses.
                Parametro(17).Valor = DataProgramada.DateValue & " " & HoraProgramada.Text
                Parametro(18).Campo = "DatPrfClb"
                Parametro(18).Tipo = DbType.DateTime
                ' The planned end is the start plus TempoClb hours: a start of 08:00 with 3.5
                ' hours gives 11:30 the same day. With no tasks, TempoClb 0 makes end and start
                ' equal.
                Parametro(18).Valor = CDate(DataProgramada.DateValue & " " & HoraProgramada.Text).AddHours(OTAntiga.TempoClb)
                Parametro(19).Campo = "DatProCld"
                Parametro(19).Tipo = DbType.DateTime
                ' DatProCld receives the same start value as DatProClb.
                Parametro(19).Valor = DataProgramada.DateValue & " " & HoraProgramada.Text
                Parametro(20).Campo = "CodProFun"
                Parametro(20).Tipo = DbType.String
                ' Records the current user and the current time as the values for CodProFun and
                ' DatProFun.
                Parametro(20).Valor = Principal.Utilizador.CodFuncionario
                Parametro(21).Campo = "DatProFun"
                Parametro(21).Tipo = DbType.DateTime
                Parametro(21).Valor = Now

                ' The update is keyed by CodOT.Tag, so an edited number changes the key of the
                ' same reserved row rather than adding a second row.
                If .BDActualizar("Calibra", Parametro, "CodOrdClb = '" & Funcoes.FixString(CodOT.Tag) & "'", Principal.Utilizador) Then

                    ' Runs before the task copy, so the starting task id from
                    ' CalcularCódigoTarefasOT below is computed only after this call returns.
                    Trabalhos.VerificarTarefasAutomaticas(CodOT.Text)

                    Dim txtAux As String = String.Empty
                    Dim sqlComando As String = String.Empty
                    ' Maps each copied task's old UltAptTrf to its new NroPlnMan value. The
                    ' forecast, tool and link copies use it to point at the new task.
                    Dim prepList As List(Of Prep) = New List(Of Prep)

                    ' Same id list as in CarregarOT: [3, 7, 12] becomes "3, 7, 12".
                    For Each Item As Integer In TrfAntigas

                        txtAux &= If(txtAux = "", "", ", ") & Item

                    Next

                    ' With no ids nothing is copied, but the order update stands and True is still
                    ' returned.
                    If Not txtAux = "" Then

                        ' sqlComando first holds only the WHERE clause and is then wrapped into
                        ' the full SELECT, so these two assignments must stay in this order. The
                        ' filter and ordering match the listing in CarregarOT, so tasks are copied
                        ' in the order shown.
                        sqlComando = "WHERE CodOrdClb = '" & Funcoes.FixString(OTAntiga.CodOrdClb) & "' AND " &
                                     "UltAptTrf IN (" & txtAux & ") "

                        If Propriedades.MotorBD = "JET" Then

                            sqlComando &= "AND FlgActivo = True "

                        ElseIf Propriedades.MotorBD = "SQL" Then

                            sqlComando &= "AND FlgActivo = 1 "

                        End If

                        sqlComando = "SELECT UltAptTrf, " &
                                     "CodTipPrp, " &
                                     "CodPlnMan, " &
                                     "DscPlnMan, " &
                                     "DscPlnManBA, " &
                                     "DscPlnManBR, " &
                                     "DscPlnManCN, " &
                                     "DscPlnManCZ, " &
                                     "DscPlnManDE, " &
                                     "DscPlnManEN, " &
                                     "DscPlnManES, " &
                                     "DscPlnManFR, " &
                                     "DscPlnManHR, " &
                                     "DscPlnManHU, " &
                                     "DscPlnManIT, " &
                                     "DscPlnManNL, " &
                                     "DscPlnManNO, " &
                                     "DscPlnManPL, " &
                                     "DscPlnManRO, " &
                                     "DscPlnManRU, " &
                                     "DscPlnManSA, " &
                                     "DscPlnManSR, " &
                                     "DscPlnManTH, " &
                                     "DscPlnManVN, " &
                                     "CodPlnPrp, " &
                                     "DscPlnPrp, " &
                                     "TdmPlnPrp, " &
                                     "TxtPlnMan, " &
                                     "TxtPlnManBA, " &
                                     "TxtPlnManBR, " &
                                     "TxtPlnManCN, " &
                                     "TxtPlnManCZ, " &
                                     "TxtPlnManDE, " &
                                     "TxtPlnManEN, " &
                                     "TxtPlnManES, " &
                                     "TxtPlnManFR, " &
                                     "TxtPlnManHR, " &
                                     "TxtPlnManHU, " &
                                     "TxtPlnManIT, " &
                                     "TxtPlnManNL, " &
                                     "TxtPlnManNO, " &
                                     "TxtPlnManPL, " &
                                     "TxtPlnManRO, " &
                                     "TxtPlnManRU, " &
                                     "TxtPlnManSA, " &
                                     "TxtPlnManSR, " &
                                     "TxtPlnManTH, " &
                                     "TxtPlnManVN, " &
                                     "ObsPlnMan " &
                                     "FROM TarefasOts " & sqlComando &
                                     "ORDER BY UltAptTrf"

                        ' The task rows of the source order are read once, and the loop below
                        ' inserts one new task per row.
                        Using Ds As DataSet = .BDSelect(sqlComando)

                            If Ds.Tables.Count <> 0 Then

                                Try

                                    ' TrfCod starts at the next free task id for the new key and
                                    ' becomes UltAptTrf. TrfCodTmp counts from 1 and becomes
                                    ' NroPlnMan.
                                    Dim TrfCod As Integer = Funcoes.CalcularCódigoTarefasOT(CodOT.Text)
                                    Dim TrfCodTmp = 1
                                    ' Array of 55 parameters (indexes 0 to 54). Values shared by
                                    ' every copy are set once here: the new key, FlgPlnMan False,
                                    ' an empty ObsPlnMan, RlzPlnMan and ResPlnMan False, and
                                    ' FlgActivo True. Every other value is overwritten for each
                                    ' row.
                                    Dim ParamTrf(54) As Functions.Param

                                    ParamTrf(0).Campo = "UltAptTrf"
                                    ParamTrf(0).Tipo = DbType.Double
                                    ParamTrf(1).Campo = "CodOrdClb"
                                    ParamTrf(1).Tipo = DbType.String
                                    ParamTrf(1).Valor = CodOT.Text
                                    ParamTrf(2).Campo = "CodTipPrp"
                                    ParamTrf(2).Tipo = DbType.String
                                    ParamTrf(3).Campo = "CodPlnMan"
                                    ParamTrf(3).Tipo = DbType.String
                                    ParamTrf(4).Campo = "DscPlnManBA"
                                    ParamTrf(4).Tipo = DbType.String
                                    ParamTrf(5).Campo = "DscPlnManBR"
                                    ParamTrf(5).Tipo = DbType.String
                                    ParamTrf(6).Campo = "DscPlnManCN"
                                    ParamTrf(6).Tipo = DbType.String
                                    ParamTrf(7).Campo = "DscPlnManCZ"
                                    ParamTrf(7).Tipo = DbType.String
                                    ParamTrf(8).Campo = "DscPlnManDE"
                                    ParamTrf(8).Tipo = DbType.String
                                    ParamTrf(9).Campo = "DscPlnManEN"
                                    ParamTrf(9).Tipo = DbType.String
                                    ParamTrf(10).Campo = "DscPlnManES"
                                    ParamTrf(10).Tipo = DbType.String
                                    ParamTrf(11).Campo = "DscPlnManFR"
                                    ParamTrf(11).Tipo = DbType.String
                                    ParamTrf(12).Campo = "DscPlnManHR"
                                    ParamTrf(12).Tipo = DbType.String
                                    ParamTrf(13).Campo = "DscPlnManHU"
                                    ParamTrf(13).Tipo = DbType.String
                                    ParamTrf(14).Campo = "DscPlnManIT"
                                    ParamTrf(14).Tipo = DbType.String
                                    ParamTrf(15).Campo = "DscPlnManNL"
                                    ParamTrf(15).Tipo = DbType.String
                                    ParamTrf(16).Campo = "DscPlnManNO"
                                    ParamTrf(16).Tipo = DbType.String
                                    ParamTrf(17).Campo = "DscPlnManPL"
                                    ParamTrf(17).Tipo = DbType.String
                                    ParamTrf(18).Campo = "DscPlnMan"
                                    ParamTrf(18).Tipo = DbType.String
                                    ParamTrf(19).Campo = "DscPlnManRO"
                                    ParamTrf(19).Tipo = DbType.String
                                    ParamTrf(20).Campo = "DscPlnManRU"
                                    ParamTrf(20).Tipo = DbType.String
                                    ParamTrf(21).Campo = "DscPlnManSA"
                                    ParamTrf(21).Tipo = DbType.String
                                    ParamTrf(22).Campo = "DscPlnManSR"
                                    ParamTrf(22).Tipo = DbType.String
                                    ParamTrf(23).Campo = "DscPlnManTH"
                                    ParamTrf(23).Tipo = DbType.String
                                    ParamTrf(24).Campo = "DscPlnManVN"
                                    ParamTrf(24).Tipo = DbType.String
                                    ParamTrf(25).Campo = "FlgPlnMan"
                                    ParamTrf(25).Tipo = DbType.Boolean
                                    ParamTrf(25).Valor = False
                                    ParamTrf(26).Campo = "CodPlnPrp"
                                    ParamTrf(26).Tipo = DbType.String
                                    ParamTrf(27).Campo = "DscPlnPrp"
                                    ParamTrf(27).Tipo = DbType.String
                                    ParamTrf(28).Campo = "TdmPlnPrp"
                                    ParamTrf(28).Tipo = DbType.Double
                                    ParamTrf(29).Campo = "TxtPlnManBA"
                                    ParamTrf(29).Tipo = DbType.String
                                    ParamTrf(30).Campo = "TxtPlnManBR"
                                    ParamTrf(30).Tipo = DbType.String
                                    ParamTrf(31).Campo = "TxtPlnManCN"
                                    ParamTrf(31).Tipo = DbType.String
                                    ParamTrf(32).Campo = "TxtPlnManCZ"
                                    ParamTrf(32).Tipo = DbType.String
                                    ParamTrf(33).Campo = "TxtPlnManDE"
                                    ParamTrf(33).Tipo = DbType.String
                                    ParamTrf(34).Campo = "TxtPlnManEN"
                                    ParamTrf(34).Tipo = DbType.String
                                    ParamTrf(35).Campo = "TxtPlnManES"
                                    ParamTrf(35).Tipo = DbType.String
                                    ParamTrf(36).Campo = "TxtPlnManFR"
                                    ParamTrf(36).Tipo = DbType.String
                                    ParamTrf(37).Campo = "TxtPlnManHR"
                                    ParamTrf(37).Tipo = DbType.String
                                    ParamTrf(38).Campo = "TxtPlnManHU"
                                    ParamTrf(38).Tipo = DbType.String
                                    ParamTrf(39).Campo = "TxtPlnManIT"
                                    ParamTrf(39).Tipo = DbType.String
                                    ParamTrf(40).Campo = "TxtPlnManNL"
                                    ParamTrf(40).Tipo = DbType.String
                                    ParamTrf(41).Campo = "TxtPlnManNO"
                                    ParamTrf(41).Tipo = DbType.String
                                    ParamTrf(42).Campo = "TxtPlnManPL"
                                    ParamTrf(42).Tipo = DbType.String
                                    ParamTrf(43).Campo = "TxtPlnMan"
                                    ParamTrf(43).Tipo = DbType.String
                                    ParamTrf(44).Campo = "TxtPlnManRO"
                                    ParamTrf(44).Tipo = DbType.String
                                    ParamTrf(45).Campo = "TxtPlnManRU"
                                    ParamTrf(45).Tipo = DbType.String
                                    ParamTrf(46).Campo = "TxtPlnManSA"
                                    ParamTrf(46).Tipo = DbType.String
                                    ParamTrf(47).Campo = "TxtPlnManSR"
                                    ParamTrf(47).Tipo = DbType.String
                                    ParamTrf(48).Campo = "TxtPlnManTH"
                                    ParamTrf(48).Tipo = DbType.String
                                    ParamTrf(49).Campo = "TxtPlnManVN"
                                    ParamTrf(49).Tipo = DbType.String
                                    ParamTrf(50).Campo = "ObsPlnMan"
                                    ParamTrf(50).Tipo = DbType.String
                                    ' ObsPlnMan is read by the SELECT, but each copy is written
                                    ' with an empty value.
                                    ParamTrf(50).Valor = ""
                                    ParamTrf(51).Campo = "NroPlnMan"
                                    ParamTrf(51).Tipo = DbType.Double
                                    ParamTrf(52).Campo = "RlzPlnMan"
                                    ParamTrf(52).Tipo = DbType.Boolean
                                    ' Copied tasks start as not realised and without a result,
                                    ' whatever the source row held.
                                    ParamTrf(52).Valor = False
                                    ParamTrf(53).Campo = "ResPlnMan"
                                    ParamTrf(53).Tipo = DbType.Boolean
                                    ParamTrf(53).Valor = False
                                    ParamTrf(54).Campo = "FlgActivo"
                                    ParamTrf(54).Tipo = DbType.Boolean
                                    ParamTrf(54).Valor = True

                                    ' Example: source ids 3, 7 and 12, with TrfCod starting at
                                    ' 500, give UltAptTrf 500, 501 and 502, NroPlnMan 1, 2 and 3,
                                    ' and the prepList pairs 3→1, 7→2 and 12→3.
                                    For Each R As DataRow In Ds.Tables(0).Rows

                                        ' The pair stores TrfCodTmp, not TrfCod, so the later
                                        ' copies write this 1-based position as their UltAptTrf.
                                        ' The pair is added before the insert, whatever its
                                        ' outcome.
                                        If Not R.IsNull("UltAptTrf") Then prepList.Add(New Prep With {.CodIntTrfAntiga = R.Item("UltAptTrf"), .CodIntTrfNova = TrfCodTmp})

                                        ParamTrf(0).Valor = TrfCod
                                        ' Null source columns become empty strings. TdmPlnPrp
                                        ' below becomes 0 instead.
                                        ParamTrf(2).Valor = If(Not R.IsNull("CodTipPrp"), R.Item("CodTipPrp"), "")
                                        ParamTrf(3).Valor = If(Not R.IsNull("CodPlnMan"), R.Item("CodPlnMan"), "")
                                        ParamTrf(4).Valor = If(Not R.IsNull("DscPlnManBA"), R.Item("DscPlnManBA"), "")
                                        ParamTrf(5).Valor = If(Not R.IsNull("DscPlnManBR"), R.Item("DscPlnManBR"), "")
                                        ParamTrf(6).Valor = If(Not R.IsNull("DscPlnManCN"), R.Item("DscPlnManCN"), "")
                                        ParamTrf(7).Valor = If(Not R.IsNull("DscPlnManCZ"), R.Item("DscPlnManCZ"), "")
                                        ParamTrf(8).Valor = If(Not R.IsNull("DscPlnManDE"), R.Item("DscPlnManDE"), "")
                                        ParamTrf(9).Valor = If(Not R.IsNull("DscPlnManEN"), R.Item("DscPlnManEN"), "")
                                        ParamTrf(10).Valor = If(Not R.IsNull("DscPlnManES"), R.Item("DscPlnManES"), "")
                                        ParamTrf(11).Valor = If(Not R.IsNull("DscPlnManFR"), R.Item("DscPlnManFR"), "")
                                        ParamTrf(12).Valor = If(Not R.IsNull("DscPlnManHR"), R.Item("DscPlnManHR"), "")
                                        ParamTrf(13).Valor = If(Not R.IsNull("DscPlnManHU"), R.Item("DscPlnManHU"), "")
                                        ParamTrf(14).Valor = If(Not R.IsNull("DscPlnManIT"), R.Item("DscPlnManIT"), "")
                                        ParamTrf(15).Valor = If(Not R.IsNull("DscPlnManNL"), R.Item("DscPlnManNL"), "")
                                        ParamTrf(16).Valor = If(Not R.IsNull("DscPlnManNO"), R.Item("DscPlnManNO"), "")
                                        ParamTrf(17).Valor = If(Not R.IsNull("DscPlnManPL"), R.Item("DscPlnManPL"), "")
                                        ParamTrf(18).Valor = If(Not R.IsNull("DscPlnMan"), R.Item("DscPlnMan"), "")
                                        ParamTrf(19).Valor = If(Not R.IsNull("DscPlnManRO"), R.Item("DscPlnManRO"), "")
                                        ParamTrf(20).Valor = If(Not R.IsNull("DscPlnManRU"), R.Item("DscPlnManRU"), "")
                                        ParamTrf(21).Valor = If(Not R.IsNull("DscPlnManSA"), R.Item("DscPlnManSA"), "")
                                        ParamTrf(22).Valor = If(Not R.IsNull("DscPlnManSR"), R.Item("DscPlnManSR"), "")
                                        ParamTrf(23).Valor = If(Not R.IsNull("DscPlnManTH"), R.Item("DscPlnManTH"), "")
                                        ParamTrf(24).Valor = If(Not R.IsNull("DscPlnManVN"), R.Item("DscPlnManVN"), "")
                                        ParamTrf(26).Valor = If(Not R.IsNull("CodPlnPrp"), R.Item("CodPlnPrp"), "")
                                        ParamTrf(27).Valor = If(Not R.IsNull("DscPlnPrp"), R.Item("DscPlnPrp"), "")
                                        ParamTrf(28).Valor = If(Not R.IsNull("TdmPlnPrp"), R.Item("TdmPlnPrp"), 0)
                                        ParamTrf(29).Valor = If(Not R.IsNull("TxtPlnManBA"), R.Item("TxtPlnManBA"), "")
                                        ParamTrf(30).Valor = If(Not R.IsNull("TxtPlnManBR"), R.Item("TxtPlnManBR"), "")
                                        ParamTrf(31).Valor = If(Not R.IsNull("TxtPlnManCN"), R.Item("TxtPlnManCN"), "")
                                        ParamTrf(32).Valor = If(Not R.IsNull("TxtPlnManCZ"), R.Item("TxtPlnManCZ"), "")
                                        ParamTrf(33).Valor = If(Not R.IsNull("TxtPlnManDE"), R.Item("TxtPlnManDE"), "")
                                        ParamTrf(34).Valor = If(Not R.IsNull("TxtPlnManEN"), R.Item("TxtPlnManEN"), "")
                                        ParamTrf(35).Valor = If(Not R.IsNull("TxtPlnManES"), R.Item("TxtPlnManES"), "")
                                        ParamTrf(36).Valor = If(Not R.IsNull("TxtPlnManFR"), R.Item("TxtPlnManFR"), "")
                                        ParamTrf(37).Valor = If(Not R.IsNull("TxtPlnManHR"), R.Item("TxtPlnManHR"), "")
                                        ParamTrf(38).Valor = If(Not R.IsNull("TxtPlnManHU"), R.Item("TxtPlnManHU"), "")
                                        ParamTrf(39).Valor = If(Not R.IsNull("TxtPlnManIT"), R.Item("TxtPlnManIT"), "")
                                        ParamTrf(40).Valor = If(Not R.IsNull("TxtPlnManNL"), R.Item("TxtPlnManNL"), "")
                                        ParamTrf(41).Valor = If(Not R.IsNull("TxtPlnManNO"), R.Item("TxtPlnManNO"), "")
                                        ParamTrf(42).Valor = If(Not R.IsNull("TxtPlnManPL"), R.Item("TxtPlnManPL"), "")
                                        ParamTrf(43).Valor = If(Not R.IsNull("TxtPlnMan"), R.Item("TxtPlnMan"), "")
                                        ParamTrf(44).Valor = If(Not R.IsNull("TxtPlnManRO"), R.Item("TxtPlnManRO"), "")
                                        ParamTrf(45).Valor = If(Not R.IsNull("TxtPlnManRU"), R.Item("TxtPlnManRU"), "")
                                        ParamTrf(46).Valor = If(Not R.IsNull("TxtPlnManSA"), R.Item("TxtPlnManSA"), "")
                                        ParamTrf(47).Valor = If(Not R.IsNull("TxtPlnManSR"), R.Item("TxtPlnManSR"), "")
                                        ParamTrf(48).Valor = If(Not R.IsNull("TxtPlnManTH"), R.Item("TxtPlnManTH"), "")
                                        ParamTrf(49).Valor = If(Not R.IsNull("TxtPlnManVN"), R.Item("TxtPlnManVN"), "")
                                        ParamTrf(51).Valor = TrfCodTmp

                                        ' Both counters advance only after a successful insert.
                                        ' After a failed insert the next row reuses the same
                                        ' numbers, and prepList then holds two old ids for one new
                                        ' value.
                                        If .BDInserir("TarefasOts", ParamTrf) Then

                                            TrfCod += 1
                                            TrfCodTmp += 1

                                        End If

                                    Next

                                Catch ex As Exception

                                    Using F As Erro = New Erro With {.Produto = Principal.Produto}

                                        F.CodErro.Text = ex.Message
                                        F.ShowDialog()

                                    End Using

                                End Try

                            End If

                            Ds.Clear()

                        End Using

                        ' Reads the forecast rows of the copied tasks with the same id list.
                        ' Unlike the task query, there is no FlgActivo filter here.
                        sqlComando = "SELECT UltAptTrf, " &
                                     "CodTipReg, " &
                                     "CodEspCld, " &
                                     "NroHorPrv, " &
                                     "CstEspCld, " &
                                     "CodArtigo, " &
                                     "QtdArtigo, " &
                                     "CstArtigo, " &
                                     "CodSrvico, " &
                                     "DscSrvico, " &
                                     "CodForNcd, " &
                                     "ValAptPrv, " &
                                     "CodConta_ " &
                                     "FROM PrevisaoPlan " &
                                     "WHERE CodOrdClb = '" & Funcoes.FixString(OTAntiga.CodOrdClb) & "' AND " &
                                     "UltAptTrf IN (" & txtAux & ") " &
                                     "ORDER BY UltAptTrf"

                        Using Ds As DataSet = .BDSelect(sqlComando)

                            If Ds.Tables.Count <> 0 Then

                                Try

                                    ' Array of 15 parameters (indexes 0 to 14). CodOrdClb is fixed
                                    ' to the new key, and the other values are set per row.
                                    Dim ParamPrv(14) As Functions.Param
                                    Dim TrfCod As Integer = -1

                                    ParamPrv(0).Campo = "UltAptPrv"
                                    ParamPrv(0).Tipo = DbType.Double
                                    ParamPrv(1).Campo = "UltAptTrf"
                                    ParamPrv(1).Tipo = DbType.Double
                                    ParamPrv(2).Campo = "CodOrdClb"
                                    ParamPrv(2).Tipo = DbType.String
                                    ParamPrv(2).Valor = CodOT.Text
                                    ParamPrv(3).Campo = "CodTipReg"
                                    ParamPrv(3).Tipo = DbType.String
                                    ParamPrv(4).Campo = "CodEspCld"
                                    ParamPrv(4).Tipo = DbType.String
                                    ParamPrv(5).Campo = "NroHorPrv"
                                    ParamPrv(5).Tipo = DbType.Double
                                    ParamPrv(6).Campo = "CstEspCld"
                                    ParamPrv(6).Tipo = DbType.Double
                                    ParamPrv(7).Campo = "CodArtigo"
                                    ParamPrv(7).Tipo = DbType.String
                                    ParamPrv(8).Campo = "QtdArtigo"
                                    ParamPrv(8).Tipo = DbType.Double
                                    ParamPrv(9).Campo = "CstArtigo"
                                    ParamPrv(9).Tipo = DbType.Double
                                    ParamPrv(10).Campo = "CodSrvico"
                                    ParamPrv(10).Tipo = DbType.String
                                    ParamPrv(11).Campo = "DscSrvico"
                                    ParamPrv(11).Tipo = DbType.String
                                    ParamPrv(12).Campo = "CodForNcd"
                                    ParamPrv(12).Tipo = DbType.String
                                    ParamPrv(13).Campo = "ValAptPrv"
                                    ParamPrv(13).Tipo = DbType.Double
                                    ParamPrv(14).Campo = "CodConta_"
                                    ParamPrv(14).Tipo = DbType.String

                                    For Each R As DataRow In Ds.Tables(0).Rows

                                        ' Each forecast row gets a fresh UltAptPrv from
                                        ' CalcularCódigoPrevisãoOT, and a result of -1 skips that
                                        ' row.
                                        TrfCod = Funcoes.CalcularCódigoPrevisãoOT

                                        If TrfCod <> -1 Then

                                            ParamPrv(0).Valor = TrfCod

                                            ' Looks up the new number for this row's old
                                            ' UltAptTrf. When the column is null or no pair
                                            ' matches, an empty string is written instead.
                                            ' FirstOrDefault runs twice, once to test and once to
                                            ' read.
                                            If Not R.IsNull("UltAptTrf") AndAlso Not prepList.FirstOrDefault(Function(X) X.CodIntTrfAntiga = R.Item("UltAptTrf")) Is Nothing Then

                                                ParamPrv(1).Valor = prepList.FirstOrDefault(Function(X) X.CodIntTrfAntiga = R.Item("UltAptTrf")).CodIntTrfNova

                                            Else

                                                ParamPrv(1).Valor = ""

                                            End If

                                            ' Null columns become empty strings, including the
                                            ' numeric ones.
                                            ParamPrv(3).Valor = If(Not R.IsNull("CodTipReg"), R.Item("CodTipReg"), "")
                                            ParamPrv(4).Valor = If(Not R.IsNull("CodEspCld"), R.Item("CodEspCld"), "")
                                            ParamPrv(5).Valor = If(Not R.IsNull("NroHorPrv"), R.Item("NroHorPrv"), "")
                                            ParamPrv(6).Valor = If(Not R.IsNull("CstEspCld"), R.Item("CstEspCld"), "")
                                            ParamPrv(7).Valor = If(Not R.IsNull("CodArtigo"), R.Item("CodArtigo"), "")
                                            ParamPrv(8).Valor = If(Not R.IsNull("QtdArtigo"), R.Item("QtdArtigo"), "")
                                            ParamPrv(9).Valor = If(Not R.IsNull("CstArtigo"), R.Item("CstArtigo"), "")
                                            ParamPrv(10).Valor = If(Not R.IsNull("CodSrvico"), R.Item("CodSrvico"), "")
                                            ParamPrv(11).Valor = If(Not R.IsNull("DscSrvico"), R.Item("DscSrvico"), "")
                                            ParamPrv(12).Valor = If(Not R.IsNull("CodForNcd"), R.Item("CodForNcd"), "")
                                            ParamPrv(13).Valor = If(Not R.IsNull("ValAptPrv"), R.Item("ValAptPrv"), "")
                                            ParamPrv(14).Valor = If(Not R.IsNull("CodConta_"), R.Item("CodConta_"), "")

                                            ' The insert result is not checked, and the loop moves
                                            ' on either way.
                                            .BDInserir("PrevisaoPlan", ParamPrv)

                                        End If

                                    Next

                                Catch ex As Exception

                                    Using F As Erro = New Erro With {.Produto = Principal.Produto}

                                        F.CodErro.Text = ex.Message
                                        F.ShowDialog()

                                    End Using

                                End Try

                            End If

                            Ds.Clear()

                        End Using

                        ' Only tool rows with CodTipFer 'P' are read, and the copies keep 'P'.
                        sqlComando = "SELECT UltAptTrf, " &
                                     "CodTipObj, " &
                                     "QtdFermta " &
                                     "FROM FerrOT " &
                                     "WHERE CodOrdClb = '" & Funcoes.FixString(OTAntiga.CodOrdClb) & "' AND " &
                                     "UltAptTrf IN (" & txtAux & ") AND " &
                                     "CodTipFer = 'P' " &
                                     "ORDER BY UltAptTrf"

                        Using Ds As DataSet = Funcoes.BDSelect(sqlComando)

                            If Ds.Tables.Count <> 0 Then

                                Try

                                    ' Array of six parameters (indexes 0 to 5). The new key and
                                    ' type 'P' are fixed, and the other values are set per row.
                                    Dim ParamFer(5) As Functions.Param

                                    ParamFer(0).Campo = "UltAptPrv"
                                    ParamFer(0).Tipo = DbType.Double
                                    ParamFer(1).Campo = "CodOrdClb"
                                    ParamFer(1).Tipo = DbType.String
                                    ParamFer(1).Valor = CodOT.Text
                                    ParamFer(2).Campo = "UltAptTrf"
                                    ParamFer(2).Tipo = DbType.Double
                                    ParamFer(3).Campo = "CodTipFer"
                                    ParamFer(3).Tipo = DbType.String
                                    ParamFer(3).Valor = "P"
                                    ParamFer(4).Campo = "CodTipObj"
                                    ParamFer(4).Tipo = DbType.String
                                    ParamFer(5).Campo = "QtdFermta"
                                    ParamFer(5).Tipo = DbType.Double

                                    For Each R As DataRow In Ds.Tables(0).Rows

                                        ' Each tool row gets a new UltAptPrv from
                                        ' CalcularCódigoFerramentaOT. There is no -1 test, unlike
                                        ' the forecast copy.
                                        ParamFer(0).Valor = Funcoes.CalcularCódigoFerramentaOT

                                        ' Uses the same old-to-new task lookup as the forecasts. A
                                        ' null or unmatched UltAptTrf writes an empty string.
                                        If Not R.IsNull("UltAptTrf") AndAlso Not prepList.FirstOrDefault(Function(X) X.CodIntTrfAntiga = R.Item("UltAptTrf")) Is Nothing Then

                                            ParamFer(2).Valor = prepList.FirstOrDefault(Function(X) X.CodIntTrfAntiga = R.Item("UltAptTrf")).CodIntTrfNova

                                        Else

                                            ParamFer(2).Valor = ""

                                        End If

                                        ParamFer(4).Valor = If(Not R.IsNull("CodTipObj"), R.Item("CodTipObj"), "")
                                        ParamFer(5).Valor = If(Not R.IsNull("QtdFermta"), R.Item("QtdFermta"), "")

                                        ' The insert result is ignored, as for the forecasts.
                                        Funcoes.BDInserir("FerrOT", ParamFer)

                                    Next

                                Catch ex As Exception

                                    Using F As Erro = New Erro With {.Produto = Principal.Produto}

                                        F.CodErro.Text = ex.Message
                                        F.ShowDialog()

                                    End Using

                                End Try

                            End If

                            Ds.Clear()

                        End Using

                        ' Reads document links of type 'P' for the copied tasks.
                        sqlComando = "SELECT UltAptTrf, " &
                                     "NomDocMto " &
                                     "FROM LinksOts " &
                                     "WHERE CodOrdClb = '" & Funcoes.FixString(OTAntiga.CodOrdClb) & "' AND " &
                                     "UltAptTrf IN (" & txtAux & ") AND " &
                                     "CodTipDoc = 'P' " &
                                     "ORDER BY UltAptTrf"

                        Using Ds As DataSet = Funcoes.BDSelect(sqlComando)

                            If Ds.Tables.Count <> 0 Then

                                Try

                                    ' Array of five parameters (indexes 0 to 4). Copies keep type
                                    ' 'P' and are written with FlgImpDef "N", and the new key is
                                    ' fixed.
                                    Dim ParamDoc(4) As Functions.Param

                                    ParamDoc(0).Campo = "UltAptTrf"
                                    ParamDoc(0).Tipo = DbType.Double
                                    ParamDoc(1).Campo = "CodOrdClb"
                                    ParamDoc(1).Tipo = DbType.String
                                    ParamDoc(1).Valor = CodOT.Text
                                    ParamDoc(2).Campo = "NomDocMto"
                                    ParamDoc(2).Tipo = DbType.String
                                    ParamDoc(3).Campo = "FlgImpDef"
                                    ParamDoc(3).Tipo = DbType.String
                                    ParamDoc(3).Valor = "N"
                                    ParamDoc(4).Campo = "CodTipDoc"
                                    ParamDoc(4).Tipo = DbType.String
                                    ParamDoc(4).Valor = "P"

                                    For Each R As DataRow In Ds.Tables(0).Rows

                                        ' Same task-number lookup. A null or unmatched UltAptTrf
                                        ' writes an empty string.
                                        If Not R.IsNull("UltAptTrf") AndAlso Not prepList.FirstOrDefault(Function(X) X.CodIntTrfAntiga = R.Item("UltAptTrf")) Is Nothing Then

                                            ParamDoc(0).Valor = prepList.FirstOrDefault(Function(X) X.CodIntTrfAntiga = R.Item("UltAptTrf")).CodIntTrfNova

                                        Else

                                            ParamDoc(0).Valor = ""

                                        End If

                                        ParamDoc(2).Valor = If(Not R.IsNull("NomDocMto"), R.Item("NomDocMto"), "")

                                        ' Every selected link row is inserted with its document
                                        ' name, and the result is not checked.
                                        Funcoes.BDInserir("LinksOts", ParamDoc)

                                    Next

                                Catch ex As Exception

                                    Using F As Erro = New Erro With {.Produto = Principal.Produto}

                                        F.CodErro.Text = ex.Message
                                        F.ShowDialog()

                                    End Using

                                End Try

                            End If

                            Ds.Clear()

                        End Using

                    End If

                    ' The mapping is only needed during this call, so it is cleared before
                    ' returning True.
                    prepList.Clear()

                    Return True

                Else

                    ' The Calibra update failed. The reserved row keeps its minimal content and
                    ' nothing was copied.
                    Return False

                End If

            End With

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Opens the shared Principal.SelFuncionarios dialog in single-select mode. Cancelling leaves
    ''' the current code and display untouched.
    ''' </summary>
    Public Sub SeleccionarResponsavel()

        With Principal.SelFuncionarios

            .MultiFuncionarios = False

            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                ' Takes the text of the first selected item as the code, then lets
                ' CarregarResponsavel load and display it.
                CodResponsavel.Tag = .LVParam.SelectedItems.Item(0).Text
                CarregarResponsavel()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Opens the shared Principal.SelTiposTrabalhos dialog with Parametrização, TipoManut and
    ''' MultiTiposTrabalhos all set to False.
    ''' </summary>
    Public Sub SeleccionarTipoTrabalho()

        With Principal.SelTiposTrabalhos

            .Parametrização = False
            .TipoManut = False
            .MultiTiposTrabalhos = False
            ' When a code is already set, it is passed as Nível1. Otherwise Nível1 keeps whatever
            ' value the shared dialog already had.
            If CodTipoTrabalho.Tag <> "" Then .Nível1 = CodTipoTrabalho.Tag

            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                ' The code comes from the selected node's Tag. CarregarTipoTrabalho then refreshes
                ' the cached record that ValidarDados reads.
                CodTipoTrabalho.Tag = .TVParam.SelectedNode.Tag
                CarregarTipoTrabalho()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Checks the fields in a fixed order and stops at the first failure, showing a message and
    ''' focusing the field. The order is: code, description, work type and its Sistematico flag,
    ''' date and time, and the responsible employee when required.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        ' An empty or blank code is rejected.
        If String.IsNullOrEmpty(CodOT.Text.Trim) Then

            MsgBox(Funcoes.LoadString("F1018"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            CodOT.Focus()
            Return False

        ElseIf Not String.IsNullOrEmpty(OTAntiga.CodTipClb) And CodOT.Text.Trim = OTAntiga.CodTipClb & "-" Then

            ' A code that is only the prefix and hyphen, such as "MC-" for type "MC", is rejected
            ' the same way.
            MsgBox(Funcoes.LoadString("F1018"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            CodOT.Focus()
            Return False

        Else

            ' Uniqueness is checked only when the code differs from CodOT.Tag, because the
            ' reserved row already holds CodOT.Tag and would match itself.
            If CodOT.Tag <> CodOT.Text Then

                ' Duplicates are searched only among orders with the same CodTipClb, or, when
                ' there is no prefix, among orders whose type is null or empty.
                Dim SQLComando As String = "SELECT CodOrdClb FROM Calibra WHERE " &
                                           If(Not String.IsNullOrEmpty(OTAntiga.CodTipClb),
                                              "CodTipClb = '" & Funcoes.FixString(OTAntiga.CodTipClb) & "' ",
                                              "(CodTipClb IS NULL OR " &
                                              "CodTipClb = '') ") &
                                           "AND CodOrdClb = '" & Funcoes.FixString(CodOT.Text) & "'"

                Using Ds As DataSet = Funcoes.BDSelect(SQLComando)

                    ' Any matching row means the edited number is already in use.
                    If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then

                        MsgBox(Funcoes.LoadString("F1019"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                        CodOT.Focus()
                        Ds.Clear()
                        Return False

                    End If

                    Ds.Clear()

                End Using

            End If

        End If

        ' An empty or blank description is rejected.
        If String.IsNullOrEmpty(DscOT.Text.Trim) Then

            MsgBox(Funcoes.LoadString("F1020"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            DscOT.Focus()
            Return False

        ElseIf String.IsNullOrEmpty(CodTipoTrabalho.Text.Trim) Or CodTipoTrabalho.Text.Trim = "<-->" Then

            ' A work type that is blank or shows "<-->" is rejected.
            MsgBox(Funcoes.LoadString("F0360"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            CodTipoTrabalho.Focus()
            Return False

        ElseIf RegTipoTrabalho.Sistematico Then

            ' A work type whose cached record has Sistematico set is refused, even when its code
            ' is otherwise valid.
            MsgBox(Funcoes.LoadString("F4447"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CodTipoTrabalho.Focus()
            Return False

        ElseIf DataProgramada.DateValue = "" Then

            ' An empty DateValue is rejected before the date is parsed.
            MsgBox(Funcoes.LoadString("F1031"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            DataProgramada.Focus()
            Return False

        ElseIf Not IsDate(DataProgramada.DateValue & " " & HoraProgramada.Text) Then

            ' Date and time are joined exactly as CriarOT joins them, so a value accepted here
            ' also converts in the CDate call there.
            MsgBox(Funcoes.LoadString("F0961"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataProgramada.Focus()
            Return False

        ElseIf OTParam.ResponsavelObrigatorio AndAlso (String.IsNullOrEmpty(CodResponsavel.Text.Trim) Or CodResponsavel.Text.Trim = "<-->") Then

            ' Only when OTParam makes the field mandatory is a blank or "<-->" responsible
            ' employee rejected.
            MsgBox(Funcoes.LoadString("F2095"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CodResponsavel.Focus()
            Return False

        End If

        Return True

    End Function

#End Region 'Métodos Públicos

#Region "Classes"

    ''' <summary>
    ''' Snapshot of the source order's Calibra fields, plus the new number in UltOrdClb and the
    ''' summed task time in TempoClb.
    ''' </summary>
    Public Class OT

#Region "Propriedades Automáticas"

        ''' <summary>
        ''' The new order number as returned by CalcularCódigoOT, joined after the type prefix to
        ''' form the key.
        ''' </summary>
        Public Property UltOrdClb As String

        Public Property CodOrdClb As String

        Public Property CodTipClb As String

        Public Property DscOrdClb As String

        Public Property CodObjeto As String

        Public Property CodSistem As String

        Public Property FlgTipEnt As String

        Public Property CodCenCst As String

        Public Property CodCliNte As String

        ''' <summary>
        ''' Unlike the string fields, FlgIntExt defaults to True when the source column is null.
        ''' </summary>
        Public Property FlgIntExt As Boolean

        Public Property CodEspCld As String

        Public Property CodForNcd As String

        ''' <summary>
        ''' Sum of TdmPlnPrp over the listed tasks. CriarOT adds it as hours to the planned start.
        ''' </summary>
        Public Property TempoClb As Double

#End Region 'Propriedades Automáticas

    End Class

    ''' <summary>
    ''' One pair per copied task: the old UltAptTrf in CodIntTrfAntiga, and the new NroPlnMan value
    ''' in CodIntTrfNova.
    ''' </summary>
    Public Class Prep

#Region "Propriedades Automáticas"

        Public Property CodIntTrfAntiga As Integer

        Public Property CodIntTrfNova As Integer

#End Region 'Propriedades Automáticas

    End Class

#End Region 'Classes

End Class
