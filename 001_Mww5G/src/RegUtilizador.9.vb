' Implements two procedures of the user registration form. IncluirRegDocumento lets the user pick
' one file and list it in LVDocumentos: it either copies the file into Ficheiros.PastaDocumentos
' under a free name or references the original path, depending on Ficheiros.CopiarDocumentos.
' LerUtilizador reads one Funcionario row for RegFuncionario.CodFuncionario into the form's
' controls. It mirrors each loaded value into LogFuncOrigem and then runs the loaders for cost
' centres, clients, systems, materials, documents and profiles. The form-level flag Alterar is
' False for the whole load and becomes True only after every loader has finished.
Imports ObsaRen.Constants
Imports System.IO
Partial Public Class RegUtilizador
    Inherits System.Windows.Forms.Form

    'Código de acessos

    'Código de Acessos


    Public Sub IncluirRegDocumento()

        ' Holds the path that is finally listed: the copy destination when copying, otherwise the
        ' chosen file's own path. It is also the text searched for in LVDocumentos.
        Dim ficheiro As String = ""
        ' Starts at 0 and only grows inside the rename loop, so the first suffix tried is _1.
        Dim N_DocDOC As Integer
        ' Set True only when a path is ready to list: after a successful copy, when the target
        ' already is the chosen file, or when the file is used where it is.
        Dim encontrado As Boolean


        ' Single selection of an existing file; the filter text and title come from resource
        ' strings.
        Dim dlg As New OpenFileDialog With {
            .AddExtension = True,
            .CheckFileExists = True,
            .CheckPathExists = True,
            .Filter = Funções.LoadString("F0817") & " (*.*)|*.*",
            .Multiselect = False,
            .Title = Funções.LoadString("F0813")
        }

        ' On cancel, everything is skipped except refocusing the list at the end.
        If dlg.ShowDialog() = DialogResult.OK Then

            Dim item As ListViewItem = Nothing

            ' In copy mode, files are duplicated into the documents folder. Otherwise the list
            ' stores the path the user chose.
            If Ficheiros.CopiarDocumentos Then
                If Directory.Exists(Ficheiros.PastaDocumentos) Then
                    ficheiro = Ficheiros.PastaDocumentos & "\" & Path.GetFileName(dlg.FileName)

                    ' The 255-character limit and the apostrophe rule are applied to the target
                    ' path here, and to the original path in the other branches.
                    If ficheiro.Length > 255 Then
                        MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) 'Conteúdo do texto excede 255 caracteres
                    ElseIf ficheiro.Contains("'") Then
                        MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) ' contém um apóstrofo, carácter inválido.
                    Else
                        ' The Count guard keeps FindItemWithText from being called with start
                        ' index 0 on an empty list. With isPrefixSearch False, the whole item text
                        ' must match, not just its start.
                        item = If(LVDocumentos.Items.Count = 0, Nothing, LVDocumentos.FindItemWithText(ficheiro, False, 0, False))
                        ' A path that is already listed is neither copied nor added again; the
                        ' existing item is selected further down.
                        If item Is Nothing Then

                            ' Files that already sit inside the documents folder are not copied;
                            ' they are referenced in place after the same checks.
                            If Not Ficheiros.NaPastaDocumentos(dlg.FileName) Then
                                ficheiro = Ficheiros.PastaDocumentos & "\" & Path.GetFileName(dlg.FileName)

                                ' Equal paths mean the chosen file already is its own target, so
                                ' it is listed without copying.
                                If ficheiro <> dlg.FileName Then
                                    ' Probes suffixed names until one is free. For example, if
                                    ' report.pdf exists, report_1.pdf is tried, then report_2.pdf,
                                    ' and so on.
                                    Do While File.Exists(ficheiro)
                                        ' Doc is rebuilt from the original name on every pass, so
                                        ' each new suffix replaces the previous one instead of
                                        ' stacking (report_2, not report_1_2).
                                        Dim Doc As String = Path.GetFileNameWithoutExtension(dlg.FileName)
                                        N_DocDOC = N_DocDOC + 1
                                        Doc += "_" & N_DocDOC.ToString
                                        ficheiro = Ficheiros.PastaDocumentos & "\" & Doc & Path.GetExtension(dlg.FileName)
                                    Loop

                                    ' The renamed path can exceed 255 characters. In that case
                                    ' nothing is copied, encontrado stays False and nothing is
                                    ' added to the list.
                                    If ficheiro.Length <= 255 Then
                                        Me.Cursor = Cursors.WaitCursor
                                        ' Shows the wait cursor before the copy. The cursor is
                                        ' restored and pending messages are pumped with DoEvents
                                        ' after the Try.
                                        Threading.Thread.Sleep(200)

                                        Try
                                            ' Copies without overwriting; the loop above
                                            ' guarantees the target name is free. On failure the
                                            ' message is shown in the Erro dialog and encontrado
                                            ' stays False.
                                            System.IO.File.Copy(dlg.FileName, ficheiro)
                                            encontrado = True
                                        Catch exp As Exception
                                            Dim erro As New ObsaRen.Erro With {
                                                .Produto = Principal.Produto
                                            }
                                            erro.CodErro.Text = exp.Message
                                            erro.ShowDialog()
                                        End Try


                                        Me.Cursor = Cursors.Default : System.Windows.Forms.Application.DoEvents()

                                    End If

                                Else
                                    encontrado = True
                                End If
                            ElseIf dlg.FileName.Length > 255 Then
                                MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) 'Conteúdo do texto excede 255 caracteres
                            ElseIf dlg.FileName.Contains("'") Then
                                MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) ' contém um apóstrofo, carácter inválido.
                            Else
                                ficheiro = dlg.FileName
                                encontrado = True
                            End If

                        End If
                        ' Enabled whenever the target passed the length and apostrophe checks,
                        ' including when the path was already listed or the copy failed.
                        Aplicar.Enabled = True
                    End If

                Else
                    MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) 'pasta não acessível!
                End If
            Else
                ' Without copying, the original path must meet the same limits before it is listed
                ' as is.
                If dlg.FileName.Length > 255 Then
                    MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) 'Conteúdo do texto excede 255 caracteres
                ElseIf dlg.FileName.Contains("'") Then
                    MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020")) ' contém um apóstrofo, carácter inválido.
                Else
                    ficheiro = dlg.FileName
                    encontrado = True
                    Aplicar.Enabled = True
                End If
            End If

            If encontrado Then
                item = New ListViewItem() With {
                    .Text = dlg.FileName
                }
                ' Adds ficheiro only when no item has that text. The search is then repeated so
                ' that item refers to the ListViewItem actually in the list.
                If If(LVDocumentos.Items.Count = 0, Nothing, LVDocumentos.FindItemWithText(ficheiro, False, 0, False)) Is Nothing Then
                    LVDocumentos.Items.Add(ficheiro)
                End If
                item = If(LVDocumentos.Items.Count = 0, Nothing, LVDocumentos.FindItemWithText(ficheiro, False, 0, False))

            End If


            ' item is set either by the earlier match on an already-listed path or by the search
            ' after adding. When nothing was accepted it stays Nothing and no selection changes.
            If Not item Is Nothing Then
                item.Selected = True
                item.Focused = True
                item.EnsureVisible()

            End If
            ' The columns are resized after each accepted dialog, whether or not a row was added.
            Funções.RedimListView(LVDocumentos)
        End If

        ' Runs even when the dialog was cancelled, returning focus to the document list.
        LVDocumentos.Select()
        LVDocumentos.Focus()
    End Sub

    ''' <summary>
    ''' Loads the employee selected in RegFuncionario into the form and records the original values
    ''' for later comparison. It must run before the user edits, because LogFuncOrigem and the Log
    ''' lists are rebuilt here.
    ''' </summary>
    Public Sub LerUtilizador()

        Dim Sql As String = String.Empty
        Dim Hora As String = String.Empty
        ' Receives FlgCenCst from the row but is only applied after the cost centre tree has been
        ' loaded.
        Dim Iniciar As Boolean

        ' Kept False for the whole load, so any code that tests Alterar can tell loading apart
        ' from user edits. It is set True only as the last step.
        Alterar = False
        Me.Cursor = Cursors.WaitCursor

        PalavraPasse = ""

        ' A fresh snapshot keyed by the employee code. Each field is copied from its control right
        ' after the control is filled, so the snapshot matches what the form shows.
        LogFuncOrigem = New ObsaRen.LogFuncionario() With {
            .CodFunCnr = RegFuncionario.CodFuncionario
        }

        ' Clears both the origin and destination lists, so nothing from a previously loaded
        ' employee remains.
        LogAcessosOrigem.Clear() : LogAcessosDestino.Clear()

        LogCentrosCustoOrigem.Clear() : LogCentrosCustoDestino.Clear()
        LogClientesOrigem.Clear() : LogClientesDestino.Clear()
        LogSistemasOrigem.Clear() : LogSistemasDestino.Clear()

        ' The employee code is passed through FixString before being concatenated into the query.
        ' Only the first returned row is read.
        Sql = "SELECT NomFunCnr, MoradaFcn, CodPstFcn, LclFunCnr, PasFunCnr, DatNascim, BidFunCnr, CtrFunCnr, NisFunCnr, CcdFunCnr, FotFunCnr, CodEspCld, DatAdmiss, FlgManute, CodGastos, CodConta_, CstEspCld, HorEntFun, MinEntFun, HorFimFun, MinFimFun, HorEntAlm, MinEntAlm, HorFimAlm, MinFimAlm, CodHorTrb, FlgRegHH_, TelFunCnr, TlmFunCnr, Email_Fun, FlgTipEnt, NroEntAss, Op1SnhUsr, Op2SnhUsr, Op3SnhUsr, Op4SnhUsr, Op5SnhUsr, NroSnhUsr, NamActDir, PrfFunCnr, FlgCenCst, CodMwwWeb" &
              " FROM Funcionario" &
              " WHERE CodFunCnr = '" & Funções.FixString(RegFuncionario.CodFuncionario) & "'"

        Using Dados As DataSet = Funções.BDSelect(Sql)
            ' With no table or no row, the controls keep their earlier contents, but the loaders
            ' after the Using block still run.
            If (Dados.Tables.Count <> 0) AndAlso (Dados.Tables(0).Rows.Count <> 0) Then

                Try
                    With Dados.Tables(0).Rows(0)

                        CodUtilizador.Text = RegFuncionario.CodFuncionario
                        NomeUtilizador.Text = If(Not .IsNull("NomFunCnr"), .Item("NomFunCnr"), "")
                        LogFuncOrigem.NomFunCnr = NomeUtilizador.Text

                        Morada.Text = If(Not .IsNull("MoradaFcn"), .Item("MoradaFcn"), "")
                        LogFuncOrigem.MoradaFcn = Morada.Text

                        CodPostal.Text = If(Not .IsNull("CodPstFcn"), .Item("CodPstFcn"), "")
                        LogFuncOrigem.CodPstFcn = CodPostal.Text

                        Localidade.Text = If(Not .IsNull("LclFunCnr"), .Item("LclFunCnr"), "")
                        LogFuncOrigem.LclFunCnr = Localidade.Text

                        Pais.Text = If(Not .IsNull("PasFunCnr"), .Item("PasFunCnr"), "")
                        LogFuncOrigem.PasFunCnr = Pais.Text

                        ' The date control receives text formatted with Propriedades.DateFormat,
                        ' or an empty string. The snapshot receives the DateTime itself, or
                        ' DateTime.MinValue when the column is null.
                        DataNascimento.DateValue = If(Not .IsNull("DatNascim"), CDate(.Item("DatNascim")).ToString(Propriedades.DateFormat), "")
                        LogFuncOrigem.DatNascim = If(Not .IsNull("DatNascim"), CDate(.Item("DatNascim")), DateTime.MinValue)

                        BI.Text = If(Not .IsNull("BidFunCnr"), .Item("BidFunCnr"), "")
                        LogFuncOrigem.BidFunCnr = BI.Text

                        Contribuinte.Text = If(Not .IsNull("CtrFunCnr"), .Item("CtrFunCnr"), "")
                        LogFuncOrigem.CtrFunCnr = Contribuinte.Text

                        SegSocial.Text = If(Not .IsNull("NisFunCnr"), .Item("NisFunCnr"), "")
                        LogFuncOrigem.NisFunCnr = SegSocial.Text

                        CartaConducao.Text = If(Not .IsNull("CcdFunCnr"), .Item("CcdFunCnr"), "")
                        LogFuncOrigem.CcdFunCnr = CartaConducao.Text

                        ' The background image is cleared only when the stored photo path exists
                        ' on disk, so a missing file leaves the background in place.
                        Imagem.ImageLocation = If(Not .IsNull("FotFunCnr"), .Item("FotFunCnr"), "")
                        LogFuncOrigem.FotFunCnr = Imagem.ImageLocation
                        If File.Exists(Imagem.ImageLocation) Then
                            Imagem.BackgroundImage = Nothing
                        End If

                        ' The code is stored in Tag before CarregarEspecialidade is called, and
                        ' the snapshot reads Tag after the call. CodGastos, CodConta_ and
                        ' CodHorTrb follow the same order.
                        CodEspecialidade.Tag = If(Not .IsNull("CodEspCld"), .Item("CodEspCld"), "")
                        CarregarEspecialidade()
                        LogFuncOrigem.CodEspCld = CodEspecialidade.Tag

                        DataAdmissao.DateValue = If(Not .IsNull("DatAdmiss"), CDate(.Item("DatAdmiss")).ToString(Propriedades.DateFormat), "")
                        LogFuncOrigem.DatAdmiss = If(Not .IsNull("DatAdmiss"), CDate(.Item("DatAdmiss")), DateTime.MinValue)

                        ' Unlike the other flags, FlgManute defaults to True when the column is
                        ' null.
                        CBFuncManut.Checked = If(Not .IsNull("FlgManute"), .Item("FlgManute"), True)
                        LogFuncOrigem.FlgManute = CBFuncManut.Checked

                        CodIntDocCusto = If(Not .IsNull("CodGastos"), .Item("CodGastos"), "")
                        CarregarCodGastos()
                        LogFuncOrigem.CodGastos = CodIntDocCusto

                        CodRubrica.Tag = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                        CarregarRubrica()
                        LogFuncOrigem.CodConta_ = CodRubrica.Tag

                        CustoHH.Text = CDbl(If(Not .IsNull("CstEspCld"), .Item("CstEspCld"), 0)).ToDecimal
                        ' The snapshot keeps the raw database cost, or 0, not the formatted text
                        ' shown in CustoHH.
                        LogFuncOrigem.CstEspCld = If(Not .IsNull("CstEspCld"), .Item("CstEspCld"), 0)

                        ' Each time field is built from its hour and minute columns joined to
                        ' today's date and checked with IsDate. For example, 9 and 30 give 09:30.
                        ' If either column is null or the parts do not form a valid time, the
                        ' default shown here is kept.
                        Hora = "08:00"
                        If Not .IsNull("HorEntFun") And Not .IsNull("MinEntFun") Then
                            If IsDate(CStr(Now.Date) & " " & .Item("HorEntFun") & ":" & .Item("MinEntFun")) Then

                                Hora = CDate(CStr(Now.Date) & " " & .Item("HorEntFun") & ":" & .Item("MinEntFun")) _
                              .ToString("HH:mm")
                            End If
                        End If
                        HoraInicio.Text = Hora

                        Hora = "17:00"
                        If Not .IsNull("HorFimFun") And Not .IsNull("MinFimFun") Then
                            If IsDate(CStr(Now.Date) & " " & .Item("HorFimFun") & ":" & .Item("MinFimFun")) Then
                                Hora = CDate(CStr(Now.Date) & " " & .Item("HorFimFun") & ":" & .Item("MinFimFun")) _
                              .ToString("HH:mm")
                            End If
                        End If
                        HoraFim.Text = Hora

                        Hora = "12:00"
                        If Not .IsNull("HorEntAlm") And Not .IsNull("MinEntAlm") Then
                            If IsDate(CStr(Now.Date) & " " & .Item("HorEntAlm") & ":" & .Item("MinEntAlm")) Then
                                Hora = CDate(CStr(Now.Date) & " " & .Item("HorEntAlm") & ":" & .Item("MinEntAlm")) _
                              .ToString("HH:mm")
                            End If
                        End If
                        HoraInicioAlmoço.Text = Hora

                        Hora = "13:00"
                        If Not .IsNull("HorFimAlm") And Not .IsNull("MinFimAlm") Then
                            If IsDate(CStr(Now.Date) & " " & .Item("HorFimAlm") & ":" & .Item("MinFimAlm")) Then
                                Hora = CDate(CStr(Now.Date) & " " & .Item("HorFimAlm") & ":" & .Item("MinFimAlm")) _
                              .ToString("HH:mm")
                            End If
                        End If
                        HoraFimAlmoço.Text = Hora

                        CodHorTrab.Tag = If(Not .IsNull("CodHorTrb"), .Item("CodHorTrb"), "")
                        CarregarHorarioTrabalho()
                        LogFuncOrigem.CodHorTrb = CodHorTrab.Tag

                        CBRegistosHH.Checked = If(Not .IsNull("FlgRegHH_"), .Item("FlgRegHH_"), False)
                        LogFuncOrigem.FlgRegHH_ = CBRegistosHH.Checked


                        Telefone.Text = If(Not .IsNull("TelFunCnr"), .Item("TelFunCnr"), "")
                        LogFuncOrigem.TelFunCnr = Telefone.Text

                        Telemovel.Text = If(Not .IsNull("TlmFunCnr"), .Item("TlmFunCnr"), "")
                        LogFuncOrigem.TlmFunCnr = Telemovel.Text

                        Email.Text = If(Not .IsNull("Email_Fun"), .Item("Email_Fun"), "")
                        LogFuncOrigem.Email_Fun = Email.Text

                        ' The checkbox for FlgTipEnt "I" or "E" is set, case-insensitively. Any
                        ' other value or null leaves both checkboxes unchecked.
                        CBCenCustos.Checked = False
                        CBClientes.Checked = False
                        If Not .IsNull("FlgTipEnt") Then
                            If (.Item("FlgTipEnt").ToString.ToUpper = "I") Then
                                CBCenCustos.Checked = True
                                CBClientes.Checked = False
                            ElseIf (.Item("FlgTipEnt").ToString.ToUpper = "E") Then
                                CBCenCustos.Checked = False
                                CBClientes.Checked = True
                            End If
                        End If
                        NroEntidades = If(Not .IsNull("NroEntAss"), .Item("NroEntAss"), 0)

                        Iniciar = If(Not .IsNull("FlgCenCst"), .Item("FlgCenCst"), False)
                        LogFuncOrigem.FlgCenCst = Iniciar

                        CBPalavraPasse1.Checked = If(Not .IsNull("Op1SnhUsr"), .Item("Op1SnhUsr"), False)
                        LogFuncOrigem.Op1SnhUsr = CBPalavraPasse1.Checked

                        CBPalavraPasse2.Checked = If(Not .IsNull("Op2SnhUsr"), .Item("Op2SnhUsr"), False)
                        LogFuncOrigem.Op2SnhUsr = CBPalavraPasse2.Checked

                        ' The checkbox shows the inverse of the stored value, while the snapshot
                        ' keeps the stored value. Stored True gives an unchecked box with True
                        ' logged; null gives False in both.
                        CBPalavraPasse3.Checked = If(Not .IsNull("Op3SnhUsr"), Not CBool(.Item("Op3SnhUsr")), False)
                        LogFuncOrigem.Op3SnhUsr = If(Not .IsNull("Op3SnhUsr"), CBool(.Item("Op3SnhUsr")), False)

                        CBPalavraPasse4.Checked = If(Not .IsNull("Op4SnhUsr"), .Item("Op4SnhUsr"), False)
                        LogFuncOrigem.Op4SnhUsr = CBPalavraPasse4.Checked
                        ' This option cannot be changed when the employee being edited is the
                        ' logged-in user.
                        CBPalavraPasse4.Enabled = (Principal.Utilizador.CodFuncionario <> RegFuncionario.CodFuncionario)

                        CBPalavraPasse5.Checked = If(Not .IsNull("Op5SnhUsr"), .Item("Op5SnhUsr"), False)
                        LogFuncOrigem.Op5SnhUsr = CBPalavraPasse5.Checked

                        NroTentativas = If(Not .IsNull("NroSnhUsr"), .Item("NroSnhUsr"), 0)


                        NomeUtilizadorDominio.Text = If(Not .IsNull("NamActDir"), .Item("NamActDir"), "")
                        LogFuncOrigem.NamActDir = NomeUtilizadorDominio.Text

                        ' Web access starts unchecked and stays off unless the licence type is
                        ' USEIT and the stored code matches.
                        CBTorneLinWEB.Checked = False
                        RegFuncionario.MWEB01 = False
                        If PrdLicenciado.TipoLicTorneLinWeb = ObsaRen.License.TipoLic.USEIT Then
                            If Not .IsNull("CodMwwWeb") Then
                                If .Item("CodMwwWeb") <> "" Then
                                    ' Hora is reused here to hold the company name that goes into
                                    ' the compared string.
                                    Hora = Propriedades.NomeEmpresa

                                    ' The stored code must equal Encriptar applied to the employee
                                    ' code, a dd-MM-yyyy licence end date and the company name,
                                    ' joined with the ÿ separator. Either of the two licence end
                                    ' dates is accepted.
                                    If .Item("CodMwwWeb") = Funções.Encriptar(RegFuncionario.CodFuncionario & "ÿ" & PrdLicenciado.DataLicFimTorneLinWeb.ToString("dd-MM-yyyy") & "ÿ" & Hora) OrElse
                                       .Item("CodMwwWeb") = Funções.Encriptar(RegFuncionario.CodFuncionario & "ÿ" & PrdLicenciado.DataLicFimTorneLinWebEmp.ToString("dd-MM-yyyy") & "ÿ" & Hora) Then
                                        ' When the form is tagged RepetirUtilizador, access is
                                        ' granted only while PostoMwwWebDisp is non-zero, and each
                                        ' grant uses up one free post.
                                        If Me.Tag = "RepetirUtilizador" Then
                                            If PostoMwwWebDisp <> 0 Then
                                                CBTorneLinWEB.Checked = True
                                                RegFuncionario.MWEB01 = True
                                                PostoMwwWebDisp -= 1
                                            End If
                                        Else
                                            CBTorneLinWEB.Checked = True
                                            RegFuncionario.MWEB01 = True
                                        End If


                                    End If

                                End If
                            End If
                        End If
                    End With

                Catch ex As Exception
                    ' Any conversion error in the row is shown in the Erro dialog. Controls filled
                    ' before the failing column keep their new values, and loading continues
                    ' below.
                    Dim erro As New ObsaRen.Erro With {
                        .Produto = Principal.Produto
                    }
                    erro.CodErro.Text = ex.Message
                    erro.ShowDialog()
                End Try
            End If
            Dados.Clear()
        End Using

        ' Requires the tree to have a root node after CarregarCentrosCusto, because Nodes(0) is
        ' read next.
        CarregarCentrosCusto()

        ' When the root has child centres, the see-all option is forced off and disabled.
        ' Otherwise it takes the stored FlgCenCst value and stays editable.
        If TVCenCustos.Nodes(0).Nodes.Count() <> 0 Then
            CBVerCenCusto.Checked = False
            CBVerCenCusto.Enabled = False
            DesactivarVerTodos()
        Else
            CBVerCenCusto.Checked = Iniciar
            CBVerCenCusto.Enabled = True
        End If

        CarregarClientes()
        CarregarSistemas()
        CarregarNormaMateriais()

        ' Runs after any post was used up above, so it sees the reduced PostoMwwWebDisp.
        VerificarTorneLinWebPostosDisp()
        CarregarDocumentos()

        CBPerfisUtilizador.MyLoad(RegFuncionario.CodFuncionario)

        Me.Cursor = Cursors.Default
        ' Set only here, after every loader has run.
        Alterar = True
    End Sub


End Class
