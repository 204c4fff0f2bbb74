' Keeps the vehicle form's optional sections in step with their checkboxes, and records and
' spreads changes made to the object. The toggle routines all follow one pattern: unchecking a box
' disables a control and moves its value into the control's Tag, and checking it moves the Tag
' back, so switching a box off and on again loses nothing. VerificarHistoricoUtilizacao compares
' the form with ObjOrigem and writes the changes to Calibra and Objectos, for the object and for
' its children. It then refreshes the lists and tree on Principal and may open the history and
' recoding dialogs. VerificarOrigem sets the origin label and code box from RegCentroCusto or
' RegCliente, depending on whether CenCusto.Tag holds "CenCusto" or "Cliente".
Imports ObsaRen
Imports Microsoft.VisualBasic.PowerPacks
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class RegViatura
    Inherits System.Windows.Forms.Form

#Region "Funções"

    ''' <summary>
    ''' Colours both warranty fields green only while the warranty still holds. Either of two checks
    ''' clears the flag: a parsable date earlier than today, or a counter limit below the last
    ''' reading. For example, RegGarantia 5000 and UltRegisto 5200 give 5000 &lt; 5200, so the
    ''' fields turn ControlText. An empty date skips the date test.
    ''' </summary>
    Public Sub VerificarDataGarantia()
        Dim FlgValido As Boolean = True

        If IsDate(DataGarantia.DateValue) Then
            If CDate(DataGarantia.DateValue) < Now.Date Then FlgValido = False
        End If

        ' The two IsNumeric tests are joined by And and then short-circuited by AndAlso, so CDbl
        ' runs only when both texts are numeric. A non-numeric reading leaves the flag unchanged.
        If IsNumeric(RegGarantia.Text) And IsNumeric(UltRegisto.Text) AndAlso CDbl(RegGarantia.Text) < CDbl(UltRegisto.Text) Then FlgValido = False

        If FlgValido Then
            DataGarantia.ForeColor = Color.Green
            RegGarantia.ForeColor = Color.Green

        Else
            DataGarantia.ForeColor = SystemColors.ControlText
            RegGarantia.ForeColor = SystemColors.ControlText

        End If
    End Sub

    ''' <summary>
    ''' A checked CBEstadoObjecto marks the object as inactive. The label is shown bold and brown,
    ''' and the date box becomes editable again.
    ''' </summary>
    Public Sub VerificarEstadoViatura()
        With DataEstadoObjecto
            If CBEstadoObjecto.Checked Then
                LBDataEstadoObjecto.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold)
                LBDataEstadoObjecto.ForeColor = Color.Brown
                .Enabled = True
                ' Tag holds the date saved by the last uncheck, so re-checking shows the earlier
                ' date again.
                .DateValue = .Tag

            Else
                LBDataEstadoObjecto.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Regular)
                LBDataEstadoObjecto.ForeColor = SystemColors.ControlText
                .Enabled = False
                ' The value must be copied into Tag before the box is cleared; in the other order
                ' the stored date would be lost.
                .Tag = .DateValue
                .DateValue = ""

            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies the Tag save-and-restore pattern to every warranty control: date, counter, supplier
    ''' and notes.
    ''' </summary>
    Public Sub VerificarGarantia()
        With DataGarantia
            If CBGarantia.Checked Then
                .Enabled = True
                .DateValue = .Tag
            Else
                .Enabled = False
                .Tag = .DateValue
                .DateValue = ""
            End If
        End With

        With RegGarantia
            If CBGarantia.Checked Then
                .Enabled = True
                .Text = .Tag
            Else
                .Enabled = False
                .Tag = .Text
                .Text = ""
            End If
        End With

        FornecedorGarantia.Enabled = CBGarantia.Checked

        With CodFornecedorGarantia
            If CBGarantia.Checked Then
                .Enabled = True
                ' If no warranty supplier has been stored yet, it defaults to the main supplier's
                ' code before the load.
                If IsNothing(CodFornecedorGarantia.Tag) Or CodFornecedorGarantia.Tag = "" Then CodFornecedorGarantia.Tag = CodFornecedor.Tag
                CarregarFornecedorGarantia()

            Else
                .Enabled = False
                .Text = ""
                ' Keeps the code of the supplier currently loaded, so re-checking the box loads
                ' the same supplier again.
                CodFornecedorGarantia.Tag = RegFornecedorGarantia.CodFornecedor

            End If
        End With

        With ObsGarantia
            If CBGarantia.Checked Then
                .Enabled = True
                .Text = .Tag
            Else
                .Enabled = False
                .Tag = .Text
                .Text = ""
            End If
        End With
    End Sub

    ''' <summary>
    ''' Decides whether the object's record changed and builds a localised description of what
    ''' changed. It can let the user confirm or edit the new values in RegHistUtilizacao. It then
    ''' writes system and location to open orders and objects, spreads state changes to child
    ''' objects, and offers to recode orders when the location or system moved.
    ''' </summary>
    Public Sub VerificarHistoricoUtilizacao()
        Dim TextoPesquisa As String = String.Empty
        Dim StrSQL As String = String.Empty
        Dim ObsMudEstObj As String = String.Empty
        Dim DSResult As DataSet = New DataSet
        Dim ordClb As New RecodificarOTS
        Dim RegHistUtilizacao As New RegHistUtilizacao
        Dim ColunasGuardar(1) As Functions.Param
        Dim ColunasGuardar1(3) As ObsaRen.Functions.Param
        Dim AlterouRegisto As Boolean = False
        Dim AlterouLocal As Boolean = False
        Dim MudouEstadoObjecto As Boolean = False
        Dim MudouDataEstado As Boolean = False
        Dim AlterouRespons As Boolean = False
        Dim AlterouFamilia As Boolean = False
        Dim AlterouPai As Boolean = False
        Dim AlterouSistema As Boolean = False

        ' A Tag beginning with "Abrir" means an existing object is open, so each field is compared
        ' with ObjOrigem. Any other Tag is treated as a new record, which always counts as changed
        ' and gets the F2283 text.
        If Me.Tag.ToString.StartsWith("Abrir") Then
            If ObjOrigem.CodPaiObj <> CodPai.Tag Then
                AlterouPai = True
            End If

            If ObjOrigem.CodSistem <> CodSistema.Tag Then
                AlterouSistema = True
            End If

            ' The location counts as changed when the entity type changes, even if the code is the
            ' same. For example, ObjOrigem.FlgTipEnt "E" with CenCusto.Tag "CenCusto" sets
            ' AlterouLocal without comparing codes.
            If CenCusto.Tag = "CenCusto" And ObjOrigem.FlgTipEnt = "I" Then
                If ObjOrigem.CodCenCst <> CodCenCusto.Tag Then
                    AlterouLocal = True
                End If
            ElseIf CenCusto.Tag = "CenCusto" And Not ObjOrigem.FlgTipEnt = "I" Then
                AlterouLocal = True
            ElseIf CenCusto.Tag = "Cliente" And ObjOrigem.FlgTipEnt = "E" Then
                If ObjOrigem.CodCliNte <> CodCenCusto.Tag Then
                    AlterouLocal = True
                End If
            ElseIf CenCusto.Tag = "Cliente" And Not ObjOrigem.FlgTipEnt = "E" Then
                AlterouLocal = True
            End If


            If ObjOrigem.CodFunCnr <> CodResponsável.Tag Then
                AlterouRespons = True
            End If

            If ObjOrigem.CodFmlObj <> CodFamilia.Tag Then
                AlterouFamilia = True
            End If

            ' FlgActivo is the inverse of the checkbox. FlgActivo True with the box unchecked
            ' gives True <> True, which is False, so no state change is recorded.
            If ObjOrigem.FlgActivo <> Not CBEstadoObjecto.Checked Then
                MudouEstadoObjecto = True
            End If

            ' The date is compared only when the box holds a valid date; an empty date never
            ' counts as a change.
            If IsDate(DataEstadoObjecto.DateValue) AndAlso ObjOrigem.DatActivo <> CDate(DataEstadoObjecto.DateValue) Then
                MudouDataEstado = True
            End If

            ' RegIniciarContador alone is enough to mark the record changed, even when no field
            ' differs.
            If AlterouPai Or AlterouSistema Or AlterouLocal Or AlterouRespons Or AlterouFamilia Or MudouEstadoObjecto Or MudouDataEstado Or RegIniciarContador Then
                ObsMudEstObj = Funções.LoadString("F2282") & ": "

                ' Each label that follows is preceded by ", " only if an earlier flag is already
                ' set. With only the system and family changed, the text becomes the F2282 text,
                ' ": ", the F0528 text, ", ", the F0162 text, and a final ".".
                If AlterouPai Then
                    ObsMudEstObj &= Funções.LoadString("F2853")
                End If

                If AlterouSistema Then
                    If AlterouPai Then
                        ObsMudEstObj &= ", " & Funções.LoadString("F0528")
                    Else
                        ObsMudEstObj &= Funções.LoadString("F0528")
                    End If
                End If

                If AlterouLocal Then
                    If AlterouPai Or AlterouSistema Then
                        ObsMudEstObj &= ", " & Funções.LoadString("F0105")
                    Else
                        ObsMudEstObj &= Funções.LoadString("F0105")
                    End If
                End If

                If AlterouRespons Then
                    If AlterouPai Or AlterouSistema Or AlterouLocal Then
                        ObsMudEstObj &= ", " & Funções.LoadString("F0300")
                    Else
                        ObsMudEstObj &= Funções.LoadString("F0300")
                    End If
                End If

                If AlterouFamilia Then
                    If AlterouPai Or AlterouSistema Or AlterouLocal Or AlterouRespons Then
                        ObsMudEstObj &= ", " & Funções.LoadString("F0162")
                    Else
                        ObsMudEstObj &= Funções.LoadString("F0162")
                    End If
                End If

                If MudouEstadoObjecto Then
                    If AlterouPai Or AlterouSistema Or AlterouLocal Or AlterouRespons Or AlterouFamilia Then
                        ObsMudEstObj &= ", " & Funções.LoadString("F4049")
                    Else
                        ObsMudEstObj &= Funções.LoadString("F4049")
                    End If
                End If

                If MudouDataEstado Then
                    If AlterouPai Or AlterouSistema Or AlterouLocal Or AlterouRespons Or AlterouFamilia Or MudouEstadoObjecto Then
                        ObsMudEstObj &= ", " & Funções.LoadString("F4051")
                    Else
                        ObsMudEstObj &= Funções.LoadString("F4051")
                    End If
                End If

                ObsMudEstObj &= "."

                AlterouRegisto = True
            End If
        Else
            ObsMudEstObj = Funções.LoadString("F2283")

            AlterouRegisto = True

        End If

        ' The history dialog opens only when history tracking is checked and something changed. It
        ' is filled with the current values and the generated observation.
        If CBHistUtilizacao.Checked And AlterouRegisto Then
            With RegHistUtilizacao
                .Tag = "IncluirHistUtilizacaoObj"
                .CodObjecto.Tag = Me.CodObjecto.Text
                .CBEstadoObjecto.Checked = Me.CBEstadoObjecto.Checked
                .DataEstadoObjecto.Tag = Me.DataEstadoObjecto.DateValue
                .Observacoes.Text = ObsMudEstObj
                .CodPai.Tag = Me.CodPai.Tag
                .CodSistema.Tag = Me.CodSistema.Tag
                .CenCusto.Tag = Me.CenCusto.Tag
                .CodCenCusto.Tag = Me.CodCenCusto.Tag
                .CodOperador.Tag = Me.CodResponsável.Tag
                .CodFamilia.Tag = Me.CodFamilia.Tag

                .ShowDialog()
                ' Lets pending window messages run after the modal dialog closes, before the form
                ' is updated.
                System.Windows.Forms.Application.DoEvents()

                ' On OK, each value the dialog returns is copied back and its Carregar routine is
                ' called. VerificarOrigem runs before the centre or client load, so the label
                ' matches the returned origin type.
                If .DialogResult = Windows.Forms.DialogResult.OK Then
                    Me.CodPai.Tag = .CodPai.Tag
                    CarregarObjectoPai()
                    Me.CodSistema.Tag = .CodSistema.Tag
                    CarregarSistema()
                    Me.CenCusto.Tag = .CenCusto.Tag
                    VerificarOrigem()
                    If Me.CenCusto.Tag = "CenCusto" Then
                        RegCentroCusto.CodCenCusto = .CodCenCusto.Tag
                        CarregarCentroCusto()
                    ElseIf Me.CenCusto.Tag = "Cliente" Then
                        RegCliente.CodCliente = .CodCenCusto.Tag
                        CarregarCliente()
                    End If
                    Me.CodResponsável.Tag = .CodOperador.Tag
                    CarregarResponsável()
                    Me.CodFamilia.Tag = .CodFamilia.Tag
                    CarregarFamilia()
                End If

            End With
        End If

        ' Builds the four-column set used for every location update. The entity type is "I" with
        ' the code in CodCenCst, or "E" with the code in CodCliNte, and the other code column gets
        ' an empty string. For example, "Cliente" with code C01 gives "E", "" and C01.
        If AlterouRegisto Then
            ColunasGuardar1(0).Campo = "CodSistem"
            ColunasGuardar1(0).Tipo = DbType.String
            ColunasGuardar1(0).Valor = Me.CodSistema.Tag
            ColunasGuardar1(1).Campo = "FlgTipEnt"
            ColunasGuardar1(1).Tipo = DbType.String
            If Me.CenCusto.Tag = "CenCusto" Then
                ColunasGuardar1(1).Valor = "I"
            ElseIf Me.CenCusto.Tag = "Cliente" Then
                ColunasGuardar1(1).Valor = "E"
            End If
            ColunasGuardar1(2).Campo = "CodCenCst"
            ColunasGuardar1(2).Tipo = DbType.String
            If Me.CenCusto.Tag = "CenCusto" Then
                ColunasGuardar1(2).Valor = Me.CodCenCusto.Tag
            ElseIf Me.CenCusto.Tag = "Cliente" Then
                ColunasGuardar1(2).Valor = ""
            End If
            ColunasGuardar1(3).Campo = "CodCliNte"
            ColunasGuardar1(3).Tipo = DbType.String
            If Me.CenCusto.Tag = "CenCusto" Then
                ColunasGuardar1(3).Valor = ""
            ElseIf Me.CenCusto.Tag = "Cliente" Then
                ColunasGuardar1(3).Valor = Me.CodCenCusto.Tag
            End If

            ' Only this object's calibration orders with status 'PR' are updated here.
            Funções.BDActualizar("Calibra", ColunasGuardar1, "CodObjeto = '" & Funções.FixString(CodObjecto.Text) & "' AND StaOrdClb = 'PR'")
        End If

        ' Child objects are found through CodObjLng. The parent's CodObjLng is read using
        ' CodObjecto01, and every object whose CodObjLng matches the pattern built from that value
        ' plus "." is selected.
        If AlterouRegisto Or MudouEstadoObjecto Then
            StrSQL = "SELECT CodObjLng FROM Objectos WHERE CodEstObj = '" & Funções.FixString(Me.CodObjecto01.Text) & "'"
            DSResult = Funções.BDSelect(StrSQL)

            If DSResult.Tables.Count <> 0 AndAlso DSResult.Tables(0).Rows.Count <> 0 Then
                Try
                    With DSResult.Tables(0).Rows(0)
                        ' A null column, or an exception here, leaves TextoPesquisa empty, which
                        ' skips the whole child pass.
                        TextoPesquisa = IIf(Not .IsNull("CodObjLng"), .Item("CodobjLng"), "")
                    End With
                Catch ex As Exception

                End Try
            End If

            ' The dataset is cleared before it is reused for the child query.
            DSResult.Clear()

            If Not String.IsNullOrEmpty(TextoPesquisa) Then
                StrSQL = "SELECT CodObjeto, IndObjeto " _
                       & "FROM Objectos " _
                       & "WHERE CodObjLng LIKE '" & Funções.FixString(Funções.ValidarTextoPesquisa(TextoPesquisa & ".")) & "'"
                DSResult = Funções.BDSelect(StrSQL)

                If DSResult.Tables.Count <> 0 Then
                    Dim It As ListViewItem

                    ' An exception skips only the failing row; the last error is shown once the loop
                    ' ends.
                    Dim ErroFilho As String = String.Empty
                    ' Each child receives the same location update as the parent, on Objectos and
                    ' on its 'PR' orders. It also gets the new state when the state or its date
                    ' changed.
                    For Each Dr As DataRow In DSResult.Tables(0).Rows
                        Try
                            If Not Dr.IsNull("CodObjeto") AndAlso Dr.Item("CodObjeto") <> "" Then
                                If AlterouRegisto Then
                                    Funções.BDActualizar("Objectos", ColunasGuardar1, "CodObjeto = '" & Funções.FixString(Dr.Item("CodObjeto")) & "'")
                                    Funções.BDActualizar("Calibra", ColunasGuardar1, "CodObjeto = '" & Funções.FixString(Dr.Item("CodObjeto")) & "' AND StaOrdClb = 'PR'")
                                End If

                                If MudouEstadoObjecto Or MudouDataEstado Then
                                    ' A checked box writes FlgActivo False with the form's date;
                                    ' an unchecked box writes True with an empty date.
                                    If CBEstadoObjecto.Checked Then
                                        ColunasGuardar(0).Campo = "FlgActivo"
                                        ColunasGuardar(0).Tipo = DbType.Boolean
                                        ColunasGuardar(0).Valor = False
                                        ColunasGuardar(1).Campo = "DatActivo"
                                        ColunasGuardar(1).Tipo = DbType.DateTime
                                        ColunasGuardar(1).Valor = Me.DataEstadoObjecto.DateValue

                                    Else
                                        ColunasGuardar(0).Campo = "FlgActivo"
                                        ColunasGuardar(0).Tipo = DbType.Boolean
                                        ColunasGuardar(0).Valor = True
                                        ColunasGuardar(1).Campo = "DatActivo"
                                        ColunasGuardar(1).Tipo = DbType.DateTime
                                        ColunasGuardar(1).Valor = ""
                                    End If

                                    ' The screen is refreshed only after the database update
                                    ' reports success. In each list the first item with the
                                    ' child's code is restyled: gray with image 11 when inactive,
                                    ' image 10 when IndObjeto is true, otherwise image 9.
                                    If Funções.BDActualizar("Objectos", ColunasGuardar, "CodObjeto = '" & Funções.FixString(Dr.Item("CodObjeto")) & "'") Then
                                        For Each It In Principal.SelObjectos.LVParam.Items
                                            If It.Text = Dr.Item("CodObjeto") Then
                                                If CBEstadoObjecto.Checked Then
                                                    It.ForeColor = Color.Gray
                                                    It.ImageIndex = 11
                                                Else
                                                    If Not Dr.IsNull("IndObjeto") AndAlso Dr.Item("IndObjeto") Then
                                                        It.ForeColor = SystemColors.WindowText
                                                        It.ImageIndex = 10
                                                    Else
                                                        It.ForeColor = SystemColors.WindowText
                                                        It.ImageIndex = 9
                                                    End If
                                                End If

                                                Exit For
                                            End If
                                        Next

                                        For Each It In Principal.ListView.Items
                                            If It.Text = Dr.Item("CodObjeto") Then
                                                If CBEstadoObjecto.Checked Then
                                                    It.ForeColor = Color.Gray
                                                    It.ImageIndex = 11
                                                Else
                                                    If Not Dr.IsNull("IndObjeto") AndAlso Dr.Item("IndObjeto") Then
                                                        It.ForeColor = SystemColors.WindowText
                                                        It.ImageIndex = 10
                                                    Else
                                                        It.ForeColor = SystemColors.WindowText
                                                        It.ImageIndex = 9
                                                    End If
                                                End If

                                                Exit For
                                            End If
                                        Next

                                        ' The tree node is updated only in tree view mode and when
                                        ' a node is selected. The IndObjeto flag is passed on so
                                        ' the node gets the same icon choice.
                                        If Principal.ModoVisualizacaoObjectos = "Arvore" AndAlso Principal.TVObj.SelectedNode IsNot Nothing Then
                                            If Not Dr.IsNull("IndObjeto") AndAlso Dr.Item("IndObjeto") Then
                                                SeleccionarNode(Principal.TVObj.SelectedNode, Dr.Item("CodObjeto"), CBEstadoObjecto.Checked, True)
                                            Else
                                                SeleccionarNode(Principal.TVObj.SelectedNode, Dr.Item("CodObjeto"), CBEstadoObjecto.Checked, False)
                                            End If

                                        End If
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            ErroFilho = ex.Message
                        End Try
                    Next
                    ' Reports only the last child error, once, after every row has been tried.
                    If ErroFilho <> "" Then MsgBox(ErroFilho, MsgBoxStyle.Exclamation)
                End If

                DSResult.Clear()
            End If
        End If

        ' When the location or system changed and OTPrefixo is set, the object's orders in 'PR' or
        ' 'EM' are loaded with their related names, ordered by DatProClb. A client or supplier
        ' code is accepted only when its Forneced row has type 'C' or 'F'. The recode dialog opens
        ' only when at least one order is found.
        If (AlterouLocal Or AlterouSistema) And Propriedades.OTPrefixo Then
            StrSQL = "SELECT Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.FlgTipEnt, Calibra.CodObjeto, Objectos.DscObjeto, Calibra.CodCenCst, " _
                   & "Cencusto.DscCenCst, Calibra.CodCliNte, Forneced.NomFtsFcd As NomeCliente, Calibra.FlgIntExt, Calibra.CodEspCld, " _
                   & "Especialidade.DscEspCld, Calibra.CodForNcd, Forneced_1.NomFtsFcd As NomeFornecedor, Calibra.CodFunCnr, Funcionario.NomFunCnr, " _
                   & "Calibra.StaOrdClb, Calibra.DatProClb, Calibra.RegProClb, Calibra.DatEmiClb, Calibra.DatIniClb, Calibra.DatFimClb, " _
                   & "Calibra.DatLimExe, Calibra.CodTipTrb " _
                   & "FROM ((((((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) " _
                   & "LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld) " _
                   & "LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd) LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) " _
                   & "WHERE Calibra.CodObjeto = '" & Funções.FixString(CodObjecto.Text) & "' AND (Calibra.StaOrdClb = 'PR' OR Calibra.StaOrdClb = 'EM') " _
                   & "AND (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " _
                   & "AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F')) ORDER BY Calibra.DatProClb"
            DS = Funções.BDSelect(StrSQL)

            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                ordClb.DS = DS

                With ordClb
                    .LBObjecto.Tag = CodObjecto.Text.Trim
                    .LBObjecto.Text = CodObjecto.Text.Trim & " - " & DscObjecto.Text.Trim

                    .ShowDialog()
                    System.Windows.Forms.Application.DoEvents()
                End With

            End If
            ' DS is cleared whether or not the dialog was shown.
            DS.Clear()

        End If

        ' Both dialogs are disposed on every path, including when neither was shown.
        RegHistUtilizacao.Dispose()
        ordClb.Dispose()
    End Sub

    ''' <summary>
    ''' Uses the same Tag pattern as VerificarGarantia for the contract dates, the maintenance
    ''' supplier and the notes. When no maintenance supplier is stored yet, it defaults to the main
    ''' supplier.
    ''' </summary>
    Public Sub VerificarManutenção()
        With DataContrato
            If CBContrato.Checked Then
                .Enabled = True
                .DateValue = .Tag
            Else
                .Enabled = False
                .Tag = .DateValue
                .DateValue = ""
            End If
        End With

        With DataValidadeContrato
            If CBContrato.Checked Then
                .Enabled = True
                .DateValue = .Tag
            Else
                .Enabled = False
                .Tag = .DateValue
                .DateValue = ""
            End If
        End With

        FornecedorManutenção.Enabled = CBContrato.Checked

        With CodFornecedorManutenção
            If CBContrato.Checked Then
                .Enabled = True
                If IsNothing(CodFornecedorManutenção.Tag) Or CodFornecedorManutenção.Tag = "" Then CodFornecedorManutenção.Tag = CodFornecedor.Tag
                CarregarFornecedorManutenção()
            Else
                .Enabled = False
                .Text = ""
                ' Keeps the loaded maintenance supplier's code, so re-checking the contract box
                ' restores it.
                CodFornecedorManutenção.Tag = RegFornecedorManutenção.CodFornecedor
            End If
        End With

        With ObsManutenção
            If CBContrato.Checked Then
                .Enabled = True
                .Text = .Tag
            Else
                .Enabled = False
                .Tag = .Text
                .Text = ""
            End If
        End With
    End Sub

    ''' <summary>
    ''' Switches the origin field between cost centre and client. The code box takes its Tag and its
    ''' upper-cased text from the matching register object, or empty strings when the register
    ''' values are empty. Its length limit is 20 for a cost centre and 10 for a client.
    ''' </summary>
    Public Sub VerificarOrigem()
        If CenCusto.Tag = "CenCusto" Then
            CenCusto.Text = Funções.LoadString("F0052")
            ' Inactive cost centres are shown in gray. Client codes always use the normal text
            ' colour.
            If RegCentroCusto.Inactivo Then
                CodCenCusto.ForeColor = Color.Gray
            Else
                CodCenCusto.ForeColor = SystemColors.WindowText
            End If
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), RegCentroCusto.CodCenCusto, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCentroCusto.Texto), RegCentroCusto.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 20

        ElseIf CenCusto.Tag = "Cliente" Then
            CenCusto.Text = Funções.LoadString("F0053")
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCliente.CodCliente), RegCliente.CodCliente, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 10

        End If
    End Sub

#End Region

End Class
