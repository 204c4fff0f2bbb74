' Binds the object picked in the work-order form to the shared RegObjecto record and updates the
' rest of the form to match it. It reloads the record only when the selected code differs from the
' one held, using the logged-in cost centre, the client or the user as the filter. While editing,
' it first looks in Calibra for another order on the same object and project, and if it finds one
' it restores the previous object. After a change it reloads system, entity, FMP and organ data,
' enables or locks the dependent controls, and deletes the tasks and their child rows that came
' from the old object type. CodObjecto.Tag holds the chosen code, and RegObjecto holds the loaded
' record that the rest of the form reads.
Imports System.Data.SqlClient
Imports ObsaRen
Imports GalteTra.Funções
Imports ObsaRen.Funções
Imports TorneLin.Funções
Imports System.Data.OleDb
Partial Public Class RegOT
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Applies the code in CodObjecto.Tag to RegObjecto. Callers set the Tag first. On the rejected
    ''' path the method writes the Tag back to the previous object.
    ''' </summary>
    Public Sub CarregarObjecto()
        ' The code and type held before the call. The rejected path uses the code to restore the
        ' previous object, and the cleanup near the end compares the type against the new one.
        Dim IniCodObjecto, IniCodTipoObjecto As String
        Dim SQLCmdRS As String = String.Empty
        Dim AlterouObjecto As Boolean = False
        Dim CarregouDadosObjecto As Boolean = True
        Dim Estado As String = String.Empty
        IniCodObjecto = RegObjecto.CodObjecto
        IniCodTipoObjecto = RegObjecto.CodTipoObjecto
        With RegObjecto
            ' Reloads only when nothing is loaded or the picked code differs, so choosing the
            ' object that is already loaded does none of the editing side effects below.
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then
                .CodObjecto = CodObjecto.Tag
                ' The filter matches the login: a cost-centre login passes "I" with its code, a
                ' client login passes "E" with its code, and any other login filters by user. The
                ' rejected path below repeats the same choice.
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If
                ' Every reload of dependent data and every deletion further down requires both
                ' this flag and Alterar.
                AlterouObjecto = True
            End If
            If Alterar And AlterouObjecto Then
                ' The duplicate check runs only when the project is of type CriarOT or GerirOT. It
                ' looks for another order (CodOrdClb different from this one) on the same object
                ' whose UltPrjeto equals this project's internal code.
                If RegProjecto1.CodProjecto <> "" And ((RegProjecto1.TipoProjecto = Parametros.TipoProj.CriarOT) Or (RegProjecto1.TipoProjecto = Parametros.TipoProj.GerirOT)) Then
                    SQLCmdRS = "SELECT CodOrdClb, DscOrdClb FROM Calibra WHERE CodObjeto = '" & FixString(.CodObjecto) & "' AND UltPrjeto = " & RegProjecto1.CodIntProjecto & " AND CodOrdClb <> '" & FixString(CodOT.Tag) & "'"
                    Using RSDados = BDSelect(SQLCmdRS)
                        If RSDados.Tables.Count <> 0 Then
                            If RSDados.Tables(0).Rows.Count <> 0 Then
                                ' The Try covers only building the detail text from the first row.
                                ' Even if that fails, the warning below is still shown and the
                                ' object is still rejected.
                                Try
                                    If Not RSDados.Tables(0).Rows(0).IsNull("CodOrdClb") Then
                                        If RSDados.Tables(0).Rows(0)("CodOrdClb") <> "" Then
                                            Estado = RSDados.Tables(0).Rows(0)("CodOrdClb") & If(Not RSDados.Tables(0).Rows(0).IsNull("DscOrdClb") AndAlso RSDados.Tables(0).Rows(0)("DscOrdClb") <> "", " - " & RSDados.Tables(0).Rows(0)("DscOrdClb"), "")
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                                ' For example, with a first row of code "A1" and description
                                ' "Pump", Estado becomes the loaded message, two line breaks, then
                                ' " - A1 - Pump". With no usable code only the message is shown.
                                ' Principal.Produto decides which message key is loaded.
                                Estado = LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3765", "F3764")) & If(Estado <> "", System.Environment.NewLine & System.Environment.NewLine & " - " & Estado, "")
                                MsgBox(Estado, vbExclamation, LoadString("F0020"))
                                ' A false value here sends control to the Else branch at the end,
                                ' which reloads the previous object instead of the new one.
                                CarregouDadosObjecto = False
                            End If
                        End If
                        RSDados.Clear()
                    End Using
                End If
            End If
            If CarregouDadosObjecto Then
                CodObjecto.Tag = .CodObjecto
                CodObjecto.Text = .Texto.ToUpper
                ' Inactive objects still load, but their text is shown in gray.
                CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
                FichaOT.CodObjecto = .CodObjecto
                ' Each label gets the object's unit when it has one. With UndFuncionamento "h" the
                ' label reads "<text>: (h)"; with an empty unit it reads "<text>:".
                LBRegistos.Text = LoadString("F0198") & If(.UndFuncionamento <> "", ": (" & .UndFuncionamento & ")", ":")
                LBRegisto.Text = LoadString("F0112") & If(.UndFuncionamento <> "", ": (" & .UndFuncionamento & ")", ":")
                LBRegFimParcial.Text = LoadString("F2460") & If(.UndFuncionamento <> "", ": (" & .UndFuncionamento & ")", ":")
                LBRegFimTotal.Text = LoadString("F2462") & If(.UndFuncionamento <> "", ": (" & .UndFuncionamento & ")", ":")
                ' A non-empty code locks system and entity to the object's values. An empty code
                ' unlocks them and disables every control that needs an object.
                If .CodObjecto <> "" Then
                    If Alterar And AlterouObjecto Then
                        ' The system is copied from the object only after a real change while
                        ' editing, so reopening an existing order does not overwrite its saved
                        ' system.
                        CodSistema.Tag = .CodSistema
                        CarregarSistema()
                    End If
                    Sistema.Enabled = False
                    CodSistema.Enabled = False
                    If Alterar And AlterouObjecto Then
                        If .TipoEntidade = "I" Then
                            ' VerificarEntidade runs only when the entity kind switches between
                            ' cost centre and client. It runs before the code is loaded so the
                            ' entity controls fit the new kind first.
                            If CenCusto.Tag <> "CenCusto" Then
                                CenCusto.Tag = "CenCusto"
                                VerificarEntidade()
                            End If
                            RegCentroCusto.CodCenCusto = .CodCenCusto
                            CarregarCentroCusto()
                        ElseIf .TipoEntidade = "E" Then
                            If CenCusto.Tag <> "Cliente" Then
                                CenCusto.Tag = "Cliente"
                                VerificarEntidade()
                            End If
                            RegCliente.CodCliente = .CodCliente
                            CarregarCliente()
                        End If
                    End If
                    CenCusto.Enabled = False
                    CodCenCusto.Enabled = False
                    Projecto.Focus()
                    ' When an order is linked to a CriarOT or GerirOT project, the FMP comes from
                    ' the project and cannot be chosen here. The same project test is used earlier
                    ' for the duplicate check.
                    If RegProjecto1.CodProjecto <> "" And ((RegProjecto1.TipoProjecto = Parametros.TipoProj.CriarOT) Or (RegProjecto1.TipoProjecto = Parametros.TipoProj.GerirOT)) Then
                        FMP.Enabled = False
                        CodFMP.Enabled = False
                    Else
                        FMP.Enabled = True
                        CodFMP.Enabled = True
                    End If
                    ' The contract can be changed only while EstadoOT.Tag is "PR".
                    Contrato.Enabled = (EstadoOT.Tag = "PR")
                    CodContrato.Enabled = (EstadoOT.Tag = "PR")
                    ' RegPedido is editable only in the "IncluirOTPedido" mode. RegProgramado
                    ' below is handled only in modes whose Tag starts with "Incluir", so in other
                    ' modes it keeps whatever state it had.
                    If Me.Tag = "IncluirOTPedido" Then
                        RegPedido.Enabled = True
                    Else
                        RegPedido.Enabled = False
                    End If
                    If Me.Tag.ToString.StartsWith("Incluir") Then
                        ' Scheduling is allowed for an order with no project or one whose project
                        ' is of type AgruparOT.
                        If RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = Parametros.TipoProj.AgruparOT) Then
                            RegProgramado.Enabled = True
                        Else
                            RegProgramado.Enabled = False
                        End If
                    End If
                    If .CodTipoObjecto <> "" Then
                        ' A previously chosen organ is cleared only when the object type changes.
                        ' The organ list itself is rebuilt every time from the type's organs.
                        If RegOrgao.CodTipoObjecto <> .CodTipoObjecto Then
                            CodOrgao.Tag = ""
                            CodOrgao.Text = ""
                        End If
                        RegOrgao.CodTipoObjecto = .CodTipoObjecto
                        CodOrgao.Items.Clear()
                        CodOrgao.Items.AddRange(Parametros.CarregarOrgaos(RegOrgao.CodTipoObjecto))
                        Orgao.Enabled = True
                        CodOrgao.Enabled = True
                    Else
                        RegOrgao.CodTipoObjecto = ""
                        CodOrgao.Tag = ""
                        CodOrgao.Text = ""
                        Orgao.Enabled = False
                        CodOrgao.Enabled = False
                    End If
                    ' The calibration-state label and box are shown only for objects whose EMM
                    ' flag is set.
                    LBEstadoCalibr.Visible = .EMM
                    CBEstadoCalibr.Visible = .EMM
                    ' VerificarModoFalhaPrep is called on both branches, after the organ and
                    ' calibration controls have been set for the current object.
                    VerificarModoFalhaPrep()
                    IncluirPontoLeitura.Enabled = True
                    CMLeiturasIncluir.Enabled = True
                    ExcluirPontoLeitura.Enabled = True
                    CMLeiturasExcluir.Enabled = True
                Else
                    Sistema.Enabled = True
                    CodSistema.Enabled = True
                    Sistema.Focus()
                    CenCusto.Enabled = True
                    CenCusto.State = Windows.Forms.VisualStyles.PushButtonState.Normal
                    CodCenCusto.Enabled = True
                    FMP.Enabled = False
                    CodFMP.Enabled = False
                    Contrato.Enabled = False
                    CodContrato.Enabled = False
                    ' With no object, RegPedido text is always cleared, while RegProgramado text
                    ' is cleared only in Incluir modes.
                    RegPedido.Text = ""
                    RegPedido.Enabled = False
                    If Me.Tag.ToString.StartsWith("Incluir") Then
                        RegProgramado.Text = ""
                        RegProgramado.Enabled = False
                    End If
                    RegOrgao.CodTipoObjecto = ""
                    CodOrgao.Tag = ""
                    CodOrgao.Text = ""
                    Orgao.Enabled = False
                    CodOrgao.Enabled = False
                    LBEstadoCalibr.Visible = False
                    CBEstadoCalibr.Visible = False
                    VerificarModoFalhaPrep()
                    IncluirPontoLeitura.Enabled = False
                    CMLeiturasIncluir.Enabled = False
                    ExcluirPontoLeitura.Enabled = False
                    CMLeiturasExcluir.Enabled = False
                End If
                ' The reloads and deletions below run only once per real change while editing,
                ' because AlterouObjecto is set only when the code differs.
                If Alterar And AlterouObjecto Then
                    Me.Cursor = Cursors.WaitCursor
                    ' Clearing the FMP tag before CarregarFMP makes it reload from the new object
                    ' instead of keeping the old FMP.
                    CodFMP.Tag = ""
                    CarregarFMP()
                    ' Cleanup runs only when the old type was not empty and differs from the new
                    ' one. Choosing another object of the same type keeps the order's tasks.
                    If Not String.IsNullOrEmpty(IniCodTipoObjecto) AndAlso IniCodTipoObjecto <> .CodTipoObjecto Then
                        ' Finds this order's TarefasOts rows with CodTipPrp 'B' whose Biblioteca
                        ' plan belongs to the old object type. Their UltAptTrf values identify the
                        ' LVPreparacoes items to remove.
                        SQLCmdRS = "SELECT TarefasOts.UltAptTrf FROM TarefasOts LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan " &
                                   "WHERE TarefasOts.CodTipPrp = 'B' AND Biblioteca.CodTipObj = '" & FixString(IniCodTipoObjecto) & "' AND TarefasOts.CodOrdClb = '" & FixString(CodOT.Tag) & "'"
                        Using RSDados = BDSelect(SQLCmdRS)
                            If RSDados.Tables.Count <> 0 Then
                                Try
                                    ' Items are matched by converting each item's Tag to a number.
                                    ' Any exception inside this loop, such as a Tag that won't
                                    ' convert, ends the loop with no message, and the database
                                    ' deletes below still run.
                                    For Each RSRow As DataRow In RSDados.Tables(0).Rows
                                        If Not RSRow.IsNull("UltAptTrf") Then
                                            Dim Item As System.Windows.Forms.ListViewItem = LVPreparacoes.Items _
                                                                                                   .Cast(Of System.Windows.Forms.ListViewItem).FirstOrDefault(Function(L) CDbl(L.Tag) = RSRow("UltAptTrf"))
                                            If Item IsNot Nothing Then LVPreparacoes.Items.Remove(Item)
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            End If
                            RSDados.Clear()
                        End Using
                        ' Selects this order's forecast rows whose task is one of the old-type 'B'
                        ' tasks. CodTipReg then decides which list the matching row is removed
                        ' from.
                        SQLCmdRS = "SELECT PrevisaoPlan.UltAptPrv, PrevisaoPlan.CodTipReg FROM ((PrevisaoPlan LEFT JOIN TarefasOts ON PrevisaoPlan.UltAptTrf = TarefasOts.UltAptTrf AND PrevisaoPlan.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) " &
                                   "WHERE TarefasOts.CodTipPrp = 'B' AND Biblioteca.CodTipObj = '" & FixString(IniCodTipoObjecto) & "' AND PrevisaoPlan.CodOrdClb = '" & FixString(CodOT.Tag) & "'"
                        Using RSDados = BDSelect(SQLCmdRS)
                            If RSDados.Tables.Count <> 0 Then
                                Try
                                    For Each RSRow As DataRow In RSDados.Tables(0).Rows
                                        If Not RSRow.IsNull("UltAptPrv") And Not RSRow.IsNull("CodTipReg") Then
                                            ' "H" rows are removed from LVPMaoObra, "M" rows from
                                            ' LVPMateriais and "O" rows from LVPOutros. Rows with
                                            ' any other CodTipReg stay in the lists but are still
                                            ' removed from the table by the delete below.
                                            If Not RSRow.IsNull("CodTipReg") AndAlso RSRow("CodTipReg").ToString.ToUpper = "H" Then
                                                Dim Item As System.Windows.Forms.ListViewItem = LVPMaoObra.Items _
                                                                                                   .Cast(Of System.Windows.Forms.ListViewItem).FirstOrDefault(Function(L) CDbl(L.Tag) = RSRow("UltAptPrv"))
                                                If Item IsNot Nothing Then LVPMaoObra.Items.Remove(Item)
                                            ElseIf Not RSRow.IsNull("CodTipReg") AndAlso RSRow("CodTipReg").ToString.ToUpper = "M" Then
                                                Dim Item As System.Windows.Forms.ListViewItem = LVPMateriais.Items _
                                                                                                   .Cast(Of System.Windows.Forms.ListViewItem).FirstOrDefault(Function(L) CDbl(L.Tag) = RSRow("UltAptPrv"))
                                                If Item IsNot Nothing Then LVPMateriais.Items.Remove(Item)
                                            ElseIf Not RSRow.IsNull("CodTipReg") AndAlso RSRow("CodTipReg").ToString.ToUpper = "O" Then
                                                Dim Item As System.Windows.Forms.ListViewItem = LVPOutros.Items _
                                                                                                   .Cast(Of System.Windows.Forms.ListViewItem).FirstOrDefault(Function(L) CDbl(L.Tag) = RSRow("UltAptPrv"))
                                                If Item IsNot Nothing Then LVPOutros.Items.Remove(Item)
                                            End If
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            End If
                            RSDados.Clear()
                        End Using
                        ' The same delete is written in two dialects. JET needs an alias with
                        ' "DELETE T.*", while SQL names the target table before FROM. Both use the
                        ' same joins and filters.
                        If MotorBD = "JET" Then
                            SQLCmdRS = "DELETE T.* FROM ((PrevisaoPlan AS T LEFT JOIN TarefasOts ON T.UltAptTrf = TarefasOts.UltAptTrf AND T.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) " &
                                       "WHERE TarefasOts.CodTipPrp = 'B' AND Biblioteca.CodTipObj = '" & FixString(IniCodTipoObjecto) & "' AND T.CodOrdClb = '" & FixString(CodOT.Tag) & "'"
                        ElseIf MotorBD = "SQL" Then
                            SQLCmdRS = "DELETE PrevisaoPlan FROM ((PrevisaoPlan LEFT JOIN TarefasOts ON PrevisaoPlan.UltAptTrf = TarefasOts.UltAptTrf AND PrevisaoPlan.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) " &
                                       "WHERE TarefasOts.CodTipPrp = 'B' AND Biblioteca.CodTipObj = '" & FixString(IniCodTipoObjecto) & "' AND PrevisaoPlan.CodOrdClb = '" & FixString(CodOT.Tag) & "'"
                        End If
                        BDDelete(SQLCmdRS)
                        ' Tool rows are limited to CodTipFer 'P'. They are selected first so the
                        ' LVPFerramentas items can be removed before the database rows are
                        ' deleted.
                        SQLCmdRS = "SELECT FerrOT.UltAptPrv FROM ((FerrOT LEFT JOIN TarefasOts ON FerrOT.UltAptTrf = TarefasOts.UltAptTrf AND FerrOT.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) " &
                                   "WHERE TarefasOts.CodTipPrp = 'B' AND FerrOT.CodTipFer = 'P' AND Biblioteca.CodTipObj = '" & FixString(IniCodTipoObjecto) & "' AND FerrOT.CodOrdClb = '" & FixString(CodOT.Tag) & "'"
                        Using RSDados = BDSelect(SQLCmdRS)
                            If RSDados.Tables.Count <> 0 Then
                                Try
                                    For Each RSRow As DataRow In RSDados.Tables(0).Rows
                                        If Not RSRow.IsNull("UltAptPrv") Then
                                            Dim Item As System.Windows.Forms.ListViewItem = LVPFerramentas.Items.Cast(Of System.Windows.Forms.ListViewItem).FirstOrDefault(Function(L) CDbl(L.Tag) = RSRow("UltAptPrv"))
                                            If Item IsNot Nothing Then LVPFerramentas.Items.Remove(Item)
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            End If
                            RSDados.Clear()
                        End Using
                        If MotorBD = "JET" Then
                            SQLCmdRS = "DELETE T.* FROM ((FerrOT AS T LEFT JOIN TarefasOts ON T.UltAptTrf = TarefasOts.UltAptTrf AND T.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) " &
                                       "WHERE TarefasOts.CodTipPrp = 'B' AND T.CodTipFer = 'P' AND Biblioteca.CodTipObj = '" & FixString(IniCodTipoObjecto) & "' AND T.CodOrdClb = '" & FixString(CodOT.Tag) & "'"
                        ElseIf MotorBD = "SQL" Then
                            SQLCmdRS = "DELETE FerrOT FROM ((FerrOT LEFT JOIN TarefasOts ON FerrOT.UltAptTrf = TarefasOts.UltAptTrf AND FerrOT.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) " &
                                       "WHERE TarefasOts.CodTipPrp = 'B' AND FerrOT.CodTipFer = 'P' AND Biblioteca.CodTipObj = '" & FixString(IniCodTipoObjecto) & "' AND FerrOT.CodOrdClb = '" & FixString(CodOT.Tag) & "'"
                        End If
                        BDDelete(SQLCmdRS)
                        ' Document links are limited to CodTipDoc 'P'. Each matching link is
                        ' removed from the LVPDocumentos list and from the Documentos collection,
                        ' compared as text by UltAptDoc.
                        SQLCmdRS = "SELECT LinksOts.UltAptDoc FROM ((LinksOts LEFT JOIN TarefasOts ON LinksOts.UltAptTrf = TarefasOts.UltAptTrf AND LinksOts.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) " &
                                   "WHERE TarefasOts.CodTipPrp = 'B' AND LinksOts.CodTipDoc = 'P' AND Biblioteca.CodTipObj = '" & FixString(IniCodTipoObjecto) & "' AND LinksOts.CodOrdClb = '" & FixString(CodOT.Tag) & "'"
                        Using RSDados = BDSelect(SQLCmdRS)
                            If RSDados.Tables.Count <> 0 Then
                                Try
                                    For Each RSRow As DataRow In RSDados.Tables(0).Rows
                                        If Not RSRow.IsNull("UltAptDoc") Then
                                            Dim Item As System.Windows.Forms.ListViewItem = LVPDocumentos.Items.Cast(Of System.Windows.Forms.ListViewItem).FirstOrDefault(Function(L) CDbl(L.Tag) = RSRow("UltAptDoc"))
                                            If Item IsNot Nothing Then LVPDocumentos.Items.Remove(Item)
                                            Dim DocumentoRemover As ObsaRen.URLDoc = Documentos.FirstOrDefault(Function(L) L.UltAptDoc = RSRow("UltAptDoc").ToString)
                                            If DocumentoRemover IsNot Nothing Then Documentos.Remove(DocumentoRemover)
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            End If
                            RSDados.Clear()
                        End Using
                        If MotorBD = "JET" Then
                            SQLCmdRS = "DELETE T.* FROM ((LinksOts AS T LEFT JOIN TarefasOts ON T.UltAptTrf = TarefasOts.UltAptTrf AND T.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) " &
                                       "WHERE TarefasOts.CodTipPrp = 'B' AND T.CodTipDoc = 'P' AND Biblioteca.CodTipObj = '" & FixString(IniCodTipoObjecto) & "' AND T.CodOrdClb = '" & FixString(CodOT.Tag) & "'"
                        ElseIf MotorBD = "SQL" Then
                            SQLCmdRS = "DELETE LinksOts FROM ((LinksOts LEFT JOIN TarefasOts ON LinksOts.UltAptTrf = TarefasOts.UltAptTrf AND LinksOts.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan) " &
                                       "WHERE TarefasOts.CodTipPrp = 'B' AND LinksOts.CodTipDoc = 'P' AND Biblioteca.CodTipObj = '" & FixString(IniCodTipoObjecto) & "' AND LinksOts.CodOrdClb = '" & FixString(CodOT.Tag) & "'"
                        End If
                        BDDelete(SQLCmdRS)
                        ' TarefasOts is deleted last. The child deletes above reach the old-type
                        ' rows only by joining through TarefasOts to CodTipPrp and Biblioteca, so
                        ' removing the tasks first would leave those child rows behind.
                        If MotorBD = "JET" Then
                            SQLCmdRS = "DELETE T.* FROM TarefasOts AS T LEFT JOIN Biblioteca ON T.CodPlnMan = Biblioteca.CodPlnMan " &
                                       "WHERE T.CodTipPrp = 'B' AND Biblioteca.CodTipObj = '" & FixString(IniCodTipoObjecto) & "' AND T.CodOrdClb = '" & FixString(CodOT.Tag) & "'"
                        ElseIf MotorBD = "SQL" Then
                            SQLCmdRS = "DELETE TarefasOts FROM TarefasOts LEFT JOIN Biblioteca ON TarefasOts.CodPlnMan = Biblioteca.CodPlnMan " &
                                       "WHERE TarefasOts.CodTipPrp = 'B' AND Biblioteca.CodTipObj = '" & FixString(IniCodTipoObjecto) & "' AND TarefasOts.CodOrdClb = '" & FixString(CodOT.Tag) & "'"
                        End If
                        BDDelete(SQLCmdRS)
                    End If
                    ' Reading points are cleared after every real object change while editing,
                    ' whether or not the type changed. The cursor is then set back to normal.
                    ApagarPontosLeitura()
                    Me.Cursor = Cursors.Default
                End If
            Else
                ' Rejected path: the previous code is reloaded with the same login filter, and the
                ' picker is reset to it, so the form and RegObjecto show the old object again.
                .CodObjecto = IniCodObjecto
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If
                CodObjecto.Tag = .CodObjecto
                CodObjecto.Text = .Texto.ToUpper
            End If
        End With
        ' The window title is refreshed on every path, but only when the TituloOT option is on.
        If OTParam.TituloOT Then ActualizarTitulo()
    End Sub
End Class
