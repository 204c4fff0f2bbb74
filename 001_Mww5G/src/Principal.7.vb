' Runs the main form's startup maintenance on background workers so the UI thread stays free: a
' weekly update check that can launch an external updater, a shift of the licence end date, and a
' long housekeeping pass over many database tables. When BWTarefas completes, its completion
' handler starts BWOTProgramadas. That worker then starts a separate worker to refresh scheduled
' order dates, at most once per day, based on Options.DatUltAct. Shared state is the registry
' value ini_UltVerDat, the licence date fields, and configuration read from Propriedades. The
' handlers turn off cross-thread checks and touch UI objects directly, except the user picture and
' DialogResult, which go through Invoke.
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports ObsaRen
Imports Microsoft.Win32
Imports System.IO
Imports System.Drawing.Drawing2D

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    'Variáveis

#Region "Actualizar Software"
    ''' <summary>
    ''' Reads the last update-check date from the registry and checks again only when that date is
    ''' missing, unreadable, or too old. Whatever the outcome, it stamps today's date, so the check
    ''' runs at most once per window. If the registry key cannot be opened, nothing is checked or
    ''' recorded.
    ''' </summary>
    Private Sub BWActualizarSoftware_DoWork(sender As Object, e As DoWorkEventArgs) Handles BWActualizarSoftware.DoWork
        Dim AutoUpdate As New AutoUpdate
        Dim RegKey As RegistryKey
        Dim UltVerDat As Date = Date.MinValue
        Dim UltimaVersao As String = String.Empty

        ' CheckForIllegalCrossThreadCalls is a shared Control setting, so turning it off here lets
        ' every control in the process be used from worker threads without an
        ' InvalidOperationException.
        CheckForIllegalCrossThreadCalls = False

        'A aplicação espera alguns segundos para ter tempo suficiente para carregar o menu

        Threading.Thread.Sleep(3000)

        'Abre chave do registo
        RegKey = Registry.CurrentUser.OpenSubKey(Propriedades.RegKeyPrincipal, True)

        If RegKey Is Nothing = False Then
            If RegKey.GetValue("ini_UltVerDat") Is Nothing = False Then

                ' IsDate guards CDate. The Try still falls back to MinValue, and MinValue forces a
                ' new check below.
                If VB.IsDate(RegKey.GetValue("ini_UltVerDat")) = True Then
                    Try
                        UltVerDat = CDate(RegKey.GetValue("ini_UltVerDat"))
                    Catch ex As Exception
                        UltVerDat = Date.MinValue
                    End Try
                End If
            End If

            ' Example: if the last check was on day 1, day 1 plus 7 is day 8. On day 8 the test is
            ' false; from day 9 it is true. A check therefore runs once more than seven days have
            ' passed.
            If (UltVerDat = Date.MinValue) Or (UltVerDat.Date.AddDays(7) < Now.Date) Then

                AutoUpdate.Produto = Produto
                If System.IO.File.Exists(Application.StartupPath & "\AutoUpdate.exe") = True Then

                    ' When this returns True, the version text shown in the prompt is whatever
                    ' UltimaVersao holds after the call.
                    If AutoUpdate.AutoUpdate(UltimaVersao) = True Then

                        If VB.MsgBox(Funções.LoadString("F2642") & " (" & UltimaVersao & ")." & Environment.NewLine & Environment.NewLine & Funções.LoadString("F2643"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                            Try
                                ' The date is stamped before launching the updater, so the prompt
                                ' does not reappear on the next start even if the update is
                                ' interrupted.
                                RegKey.SetValue("ini_UltVerDat", CType(Now.Date, Date))
                                ' The running executable's file name is passed as the updater's
                                ' argument.
                                System.Diagnostics.Process.Start(Application.StartupPath & "\AutoUpdate.exe", System.IO.Path.GetFileName(Application.ExecutablePath))
                                ' DialogResult must be set on the UI thread. On a form shown with
                                ' ShowDialog, setting it ends the modal loop and closes the form
                                ' while the updater runs.
                                Invoke(Sub() Me.DialogResult = DialogResult.OK)
                            Catch ex As Exception
                                ' Launch errors are shown in the Erro dialog from this worker
                                ' thread, and the form stays open.
                                Dim Erro As New Erro With {
                                    .Produto = Produto
                                }
                                Erro.CodErro.Text = ex.Message
                                Erro.ShowDialog()
                            End Try
                        End If
                    End If
                End If

                ' Stamped even when no update was found or the user declined.
                RegKey.SetValue("ini_UltVerDat", CType(Now.Date, Date))
            End If
            RegKey.Close()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Moves the licence end date forward by the time elapsed since DataFimLicenciamentoInt, then
    ''' resets that reference to now. Example: if the reference was 2 hours ago, the end date moves
    ''' 2 hours later and the next run measures from now.
    ''' </summary>
    Private Sub BWDataLic_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BWDataLic.DoWork
        Dim Dife As TimeSpan

        CheckForIllegalCrossThreadCalls = False

        Try
            ' MaxValue means no end date. Skipping it avoids adding to MaxValue, which would
            ' overflow.
            If DataFimLicenciamento <> Date.MaxValue Then
                Dife = Now - DataFimLicenciamentoInt
                DataFimLicenciamentoInt = Now
                DataFimLicenciamento = DataFimLicenciamento.Add(Dife)
                Licenciamento.DataFimLicenciamento = DataFimLicenciamento
            End If

        Catch ex As Exception

            ' On any exception, including an Add that overflows, only Licenciamento receives
            ' MaxValue. The form's own DataFimLicenciamento keeps its previous value.
            Licenciamento.DataFimLicenciamento = Date.MaxValue
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when VerificarAcesso grants the current user the MAN002 code.
    ''' </summary>
    Private Sub BWOTProgramadas_DoWork(sender As Object, e As DoWorkEventArgs) Handles BWOTProgramadas.DoWork
        Dim DatUltAct As Date

        If Funções.VerificarAcesso(Utilizador, "MAN002", False) = True Then

            'Lê a data de actualização das OTs programadas para não o fazer várias vezes no mesmo dia
            Using FuncResultado As DataSet = Funções.BDSelect("SELECT DatUltAct FROM Options")
                Try
                    'Se não conseguir ler não faz nada!
                    If FuncResultado.Tables.Count <> 0 Then
                        If FuncResultado.Tables(0).Rows.Count <> 0 Then
                            ' A null DatUltAct becomes MinValue. If there are no rows or the read
                            ' fails, DatUltAct keeps its default, which is also MinValue. Either
                            ' way it is before today, so the refresh runs.
                            DatUltAct = CDate(If(FuncResultado.Tables(0).Rows(0).IsNull("DatUltAct") = False, FuncResultado.Tables(0).Rows(0)("DatUltAct"), Date.MinValue))
                        End If
                    End If
                Catch ex As Exception
                    'Não faz nada
                End Try
                FuncResultado.Clear()
            End Using

            'Só executa a funçaõ uma vez por dia
            If DatUltAct < Now.Date Then
                ' Starts the other worker and returns without waiting. This handler never writes
                ' DatUltAct itself.
                Dim ActualizarDatasOT As New ActualizarDatasOT
                ActualizarDatasOT.BWDatasOT.RunWorkerAsync()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets the user's round picture on the toolbar, then runs a fixed sequence of database
    ''' corrections and automatic closures. No single failure stops the whole sequence: select
    ''' blocks swallow or report their exceptions, and updates go through BDActualizar.
    ''' </summary>
    Private Sub BWTarefas_DoWork(sender As Object, e As DoWorkEventArgs) Handles BWTarefas.DoWork
        Dim Where, Linha As String
        Dim Param(1) As Functions.Param
        Dim ParamPT(0) As Functions.Param
        Dim ParamVEC(0) As Functions.Param
        Dim ParamClb(0) As Functions.Param
        Dim PedidosMan As PedidosManParam
        Dim PedidosCmp As PedidosCmpParam
        Dim PedidosMat As Functions.PedidosMat
        Dim ParamOT As OTParam
        Dim ListaPTs As List(Of String)

        Where = String.Empty
        CheckForIllegalCrossThreadCalls = False

        If System.IO.File.Exists(Utilizador.ImagemFuncionario) Then
            'https://stackoverflow.com/questions/35746451/get-picture-from-image-to-imageobject
            'https://stackoverflow.com/questions/753460/round-image-with-png-transparency
            'Redimensiona a imagem para picturebox
            Dim bmpt As New Bitmap(Utilizador.ImagemFuncionario)
            ' Scales the photo to 36x36 regardless of its aspect ratio.
            Dim bmpRedim As New Bitmap(bmpt, New Size(36, 36))
            ' Disposing the bitmap loaded from file releases the lock GDI+ keeps on that file.
            bmpt.Dispose()
            'Cria o bitmap com base no anterior para ter formato PixelFormat.Format32bppPArgb (é o que tem transparência)
            Dim srcBitmap As New Bitmap(bmpRedim.Width, bmpRedim.Height, bmpRedim.PixelFormat)
            'Cria bitmap e arredonda conteudo
            Using srcGraphic As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(srcBitmap)
                Using graphicPath = New GraphicsPath()
                    ' Clearing to transparent leaves the corners outside the circle see-through.
                    srcGraphic.Clear(Color.Transparent)
                    srcGraphic.InterpolationMode = InterpolationMode.HighQualityBilinear
                    srcGraphic.CompositingQuality = CompositingQuality.HighQuality
                    srcGraphic.PixelOffsetMode = PixelOffsetMode.HighQuality
                    srcGraphic.SmoothingMode = SmoothingMode.AntiAlias
                    Dim imgBrush As Brush = New TextureBrush(bmpRedim)
                    ' The texture brush tiles the image from the origin, and the ellipse uses the
                    ' same bounds, so the photo fills the circle exactly once.
                    graphicPath.AddEllipse(0, 0, bmpRedim.Width, bmpRedim.Height)
                    srcGraphic.FillPath(imgBrush, graphicPath)
                    imgBrush.Dispose()
                End Using
            End Using
            bmpRedim.Dispose()
            ' ImageScaling None keeps the 36x36 size. The assignment goes through Invoke because
            ' the toolbar item belongs to the UI thread.
            Me.Invoke(Sub()
                          BFUtilizador.ImageScaling = ToolStripItemImageScaling.None
                          BFUtilizador.Image = srcBitmap
                      End Sub)
        End If

        ParamClb(0).Campo = "FlgManute"
        ParamClb(0).Tipo = DbType.Boolean
        ParamClb(0).Valor = False
        ' An empty condition clears FlgManute on every Objectos row first, so the next update
        ' leaves only currently matching objects flagged. Swapping the two updates would leave
        ' every flag false.
        Funções.BDActualizar("Objectos", ParamClb, "")

        ParamClb(0).Valor = True
        Funções.BDActualizar("Objectos", ParamClb, "CodObjeto IN (SELECT CodObjeto FROM Calibra WHERE StaOrdClb = 'EM' AND NOT CodObjeto IS NULL AND CodObjeto <> '' GROUP BY CodObjeto)")

#Region "Eliminar partes malucas na TarefasOts e actualizar FMEAs"
        Dim Param77(0) As Functions.Param

        Param77(0).Campo = "FlgActivo"
        Param77(0).Tipo = DbType.Boolean
        Param77(0).Valor = True
        ' Null FlgActivo values become True in five tables, so later filters on FlgActivo do not
        ' skip those rows.
        Funções.BDActualizar("Biblioteca", Param77, "FlgActivo IS NULL")
        Funções.BDActualizar("Fmea", Param77, "FlgActivo IS NULL")
        Funções.BDActualizar("TarefasFicha", Param77, "FlgActivo IS NULL")
        Funções.BDActualizar("TarefasOts", Param77, "FlgActivo IS NULL")
        Funções.BDActualizar("Fichas", Param77, "FlgActivo IS NULL")

        Param77(0).Campo = "CodTipTrf"
        Param77(0).Tipo = DbType.String
        Param77(0).Valor = "B"
        Funções.BDActualizar("TarefasOts", Param77, "CodTipTrf IS NULL")

        ' For orders with status TM or HI, an empty ResPlnMan is filled from RlzPlnMan.
        Linha = "UPDATE TarefasOts SET ResPlnMan = RlzPlnMan WHERE ResPlnMan IS NULL AND CodOrdClb IN (SELECT CodOrdClb FROM Calibra WHERE StaOrdClb = 'TM' OR StaOrdClb = 'HI')"
        Funções.BDActualizar(Linha)

#End Region


        ParamVEC(0).Campo = "FlgManute"
        ParamVEC(0).Tipo = DbType.Boolean
        ParamVEC(0).Valor = True
        Funções.BDActualizar("Funcionario", ParamVEC, "FlgManute IS NULL")

#Region "Dar seguimento às PTs retardadas"
        ' Request handling is driven by the configured flags. All date cutoffs use today's date
        ' minus the configured day count.
        PedidosMan = Propriedades.PedidosManParam

        If PedidosMan.ConclusaoPedidos = True Then
            ParamPT(0).Campo = "StaPedTrb"
            ParamPT(0).Tipo = DbType.String
            ParamPT(0).Valor = "H"

            If PedidosMan.VerificarOT = True Then

                If Propriedades.MotorBD = "JET" Then
                    ' JET and SQL write the boolean literal differently, False versus 0. The same
                    ' pattern recurs below.
                    Where = "AND (TarefasOts.VerPlnMan IS NULL OR TarefasOts.VerPlnMan = False)"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Where = "AND (TarefasOts.VerPlnMan IS NULL OR TarefasOts.VerPlnMan = 0)"
                End If

                ' Excludes requests linked to an order that has a type-C task not yet verified.
                Where = "AND NroPedTrb NOT IN (SELECT CalibraPTs.NroPedTrb FROM (CalibraPTs LEFT JOIN TarefasOts ON CalibraPTs.CodOrdClb = TarefasOts.CodOrdClb) WHERE TarefasOts.CodTipTrf = 'C' " & Where & ") "
            End If


            If PedidosMan.GrauSatisfacao = True Then
                ' Example: with DiasConclusao 5 and today day 20, the cutoff is day 15. Requests
                ' with status T and DatConClu on or before day 15 qualify. With GrauSatisfacao on,
                ' GraSatPed must also be between 0 and 4.
                Where = "StaPedTrb = 'T' AND DatConClu <= " & Funções.FData(CType(Now.Date.AddDays(0 - PedidosMan.DiasConclusao), Date)) & " AND (GraSatPed >= 0 AND GraSatPed <= 4) " & Where
            Else
                Where = "StaPedTrb = 'T' AND DatConClu <= " & Funções.FData(CType(Now.Date.AddDays(0 - PedidosMan.DiasConclusao), Date)) & " " & Where
            End If

            ListaPTs = New List(Of String)

            ' Selects with the same condition before updating, so the affected request numbers are
            ' known and can be logged afterwards.
            Using FuncResultado As DataSet = Funções.BDSelect("SELECT NroPedTrb FROM PTs WHERE " & Where)
                Try
                    'Se não conseguir ler não faz nada!
                    If FuncResultado.Tables.Count <> 0 Then
                        For Each FuncLinha As DataRow In FuncResultado.Tables(0).Rows
                            If FuncLinha.IsNull("NroPedTrb") = False Then
                                ' Null and empty numbers are skipped, so they are never logged.
                                If FuncLinha("NroPedTrb") <> "" Then
                                    ListaPTs.Add(CType(FuncLinha("NroPedTrb"), String))
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                    Dim Erro As New Erro With {
                        .Produto = Produto
                    }
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
                FuncResultado.Clear()
            End Using

            ' Each collected request is logged with status H only when the update reports success.
            If Funções.BDActualizar("PTs", ParamPT, Where) = True Then
                For Each item As String In ListaPTs
                    Trabalhos.LogPT(item, Now, "H", "")
                Next
            End If
            ListaPTs.Clear()

            'Verificação adicional com DatConClu nula
            Linha = "UPDATE PTs SET DatConClu = DatNcsPed WHERE StaPedTrb = 'N' AND DatConClu IS NULL"
            Funções.BDActualizar(Linha)

            ParamPT(0).Campo = "FlgStaPed"
            ParamPT(0).Tipo = DbType.Boolean
            ParamPT(0).Valor = True

            If Propriedades.MotorBD = "JET" Then
                Where = "AND (FlgStaPed IS NULL OR FlgStaPed = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Where = "AND (FlgStaPed IS NULL OR FlgStaPed = 0) "
            End If

            ' Sets FlgStaPed on N or H requests past the cutoff that are not yet flagged.
            Where = "(StaPedTrb = 'N' OR StaPedTrb = 'H') AND (DatConClu <= " & Funções.FData(CType(Now.Date.AddDays(0 - PedidosMan.DiasConclusao), Date)) & ") " & Where
            Funções.BDActualizar("PTs", ParamPT, Where)

        End If

#End Region

        ' Same two-step process for Req_Saida, using PedDiasConcluir. There is no satisfaction
        ' filter and no logging.
        PedidosMat = Propriedades.PedidosMatParam

        If PedidosMat.PedConcluir = True Then
            ParamPT(0).Campo = "StaPedTrb"
            ParamPT(0).Tipo = DbType.String
            ParamPT(0).Valor = "H"

            Where = "(StaPedTrb = 'T' AND DatConClu <= " & Funções.FData(CType(Now.Date.AddDays(0 - PedidosMat.PedDiasConcluir), Date)) & ")"
            Funções.BDActualizar("Req_Saida", ParamPT, Where)

            ParamPT(0).Campo = "FlgStaPed"
            ParamPT(0).Tipo = DbType.Boolean
            ParamPT(0).Valor = True

            If Propriedades.MotorBD = "JET" Then
                Where = "AND (FlgStaPed IS NULL OR FlgStaPed = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Where = "AND (FlgStaPed IS NULL OR FlgStaPed = 0) "
            End If

            Where = "(StaPedTrb = 'N' OR StaPedTrb = 'H') AND (DatConClu <= " & Funções.FData(CType(Now.Date.AddDays(0 - PedidosMat.PedDiasConcluir), Date)) & ") " & Where
            Funções.BDActualizar("Req_Saida", ParamPT, Where)
        End If

        ' Same two-step process again for ReqCompra, with its own day count.
        PedidosCmp = Propriedades.PedidosCmpParam

        If PedidosCmp.PedConcluir = True Then
            ParamPT(0).Campo = "StaPedTrb"
            ParamPT(0).Tipo = DbType.String
            ParamPT(0).Valor = "H"

            Where = "(StaPedTrb = 'T' AND DatConClu <= " & Funções.FData(CType(Now.Date.AddDays(0 - PedidosCmp.PedDiasConcluir), Date)) & ")"
            Funções.BDActualizar("ReqCompra", ParamPT, Where)

            ParamPT(0).Campo = "FlgStaPed"
            ParamPT(0).Tipo = DbType.Boolean
            ParamPT(0).Valor = True

            If Propriedades.MotorBD = "JET" Then
                Where = "AND (FlgStaPed IS NULL OR FlgStaPed = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Where = "AND (FlgStaPed IS NULL OR FlgStaPed = 0) "
            End If

            Where = "(StaPedTrb = 'N' OR StaPedTrb = 'H') AND (DatConClu <= " & Funções.FData(CType(Now.Date.AddDays(0 - PedidosCmp.PedDiasConcluir), Date)) & ") " & Where
            Funções.BDActualizar("ReqCompra", ParamPT, Where)
        End If

#Region "Encerrar OTs que não iniciaram as suas tarefas.................................."
        ' Unlike the other cutoffs, this one starts from Now with its time of day, two days back.
        Linha = "SELECT CodOrdClb FROM Calibra WHERE (StaOrdClb IS NULL OR StaOrdClb = '') AND DatProFun <= " & Funções.FData(CType(Now.AddDays(-2), Date))

        Using FuncResultado As DataSet = Funções.BDSelect(Linha)
            Try
                'Se não conseguir ler não faz nada!
                If FuncResultado.Tables.Count <> 0 Then
                    If FuncResultado.Tables(0).Rows.Count <> 0 Then

                        Dim Lista As New List(Of String)
                        For Each FuncLinha As DataRow In FuncResultado.Tables(0).Rows
                            ' A null CodOrdClb cannot be cast to String and throws. The empty
                            ' Catch then skips the whole batch, so ExcluirOTS is not called.
                            Lista.Add(CType(FuncLinha("CodOrdClb"), String))
                        Next

                        ExcluirOTS(Lista, False)
                        Lista.Clear()
                    End If
                End If
            Catch ex As Exception
            End Try
            FuncResultado.Clear()
        End Using
#End Region

#Region "Alterar UltTrbPnd (Actualiza Tabela Calibra)"

        ' Fills a missing Calibra.UltTrbPnd from TrabPendente by matching MotTrbPnd. JET and SQL
        ' need different UPDATE-with-join syntax.
        If Propriedades.MotorBD = "JET" Then
            Linha = "UPDATE Calibra LEFT JOIN TrabPendente ON Calibra.MotTrbPnd = TrabPendente.MotTrbPnd SET Calibra.UltTrbPnd = TrabPendente.UltTrbPnd WHERE Calibra.UltTrbPnd IS NULL AND Calibra.MotTrbPnd IS NOT NULL AND Calibra.MotTrbPnd <> ''"
        ElseIf Propriedades.MotorBD = "SQL" Then
            Linha = "UPDATE Calibra SET Calibra.UltTrbPnd = TrabPendente.UltTrbPnd FROM Calibra LEFT JOIN TrabPendente ON Calibra.MotTrbPnd = TrabPendente.MotTrbPnd WHERE Calibra.UltTrbPnd IS NULL AND Calibra.MotTrbPnd IS NOT NULL AND Calibra.MotTrbPnd <> ''"
        End If
        Funções.BDActualizar(Linha)
#End Region

#Region "Encerrar OTs sem execução de tarefa há x dias (Actualiza Tabela Calibra)....................................."
        ParamOT = Propriedades.OTParam

        ' Auto-closes orders with status TM whose DatFimClb is on or before today minus
        ' EncerrarAutoDias.
        If ParamOT.EncerrarAuto = True Then

            If Propriedades.MotorBD = "JET" Then
                ' The left joins leave FlgSistem null for orders with no project or project type,
                ' so those orders are also closed. Only project types explicitly flagged FlgSistem
                ' are excluded.
                Where = "AND (TiposProj.FlgSistem IS NULL OR TiposProj.FlgSistem = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Where = "AND (TiposProj.FlgSistem IS NULL OR TiposProj.FlgSistem = 0) "
            End If

            Linha = "SELECT Calibra.CodOrdClb FROM ((Calibra LEFT JOIN Projectos ON Calibra.UltPrjeto = Projectos.UltPrjeto) LEFT JOIN TiposProj ON Projectos.CodTipPrj = TiposProj.CodTipPrj) WHERE Calibra.StaOrdClb = 'TM' AND Calibra.DatFimClb <= " & Funções.FData(CType(Now.Date.AddDays(0 - ParamOT.EncerrarAutoDias), Date)) & " " & Where

            Using FuncResultado As DataSet = Funções.BDSelect(Linha)
                ' One exception while processing a row ends the loop, and the remaining orders
                ' stay open until the next run.
                Try
                    'Se não conseguir ler não faz nada!
                    If FuncResultado.Tables.Count <> 0 Then
                        For Each FuncLinha As DataRow In FuncResultado.Tables(0).Rows
                            ' Six fields per order: status HI, the closing and update dates set to
                            ' now, and the two user codes left empty.
                            Dim ParamCalibra(5) As Functions.Param

                            ParamCalibra(0).Campo = "StaOrdClb"
                            ParamCalibra(0).Tipo = DbType.String
                            ParamCalibra(0).Valor = "HI"

                            'Nas OTS internas é actualizado o campo DatEncClb deste modo é sempre
                            'possível saber em que dia é que a OT foi encerrada
                            ParamCalibra(1).Campo = "DatEncClb"
                            ParamCalibra(1).Tipo = DbType.DateTime
                            ParamCalibra(1).Valor = Now

                            'Estes quatro campos estao no modo BF e encerramento das OTs pelo sistema
                            'pode ser utilizado para identificar que estas OTs deste modo foram encerradas pelo SMS
                            ParamCalibra(2).Campo = "CodEncFun"
                            ParamCalibra(2).Tipo = DbType.String
                            ParamCalibra(2).Valor = ""

                            ParamCalibra(3).Campo = "DatEncFun"
                            ParamCalibra(3).Tipo = DbType.DateTime
                            ParamCalibra(3).Valor = Now

                            ParamCalibra(4).Campo = "CodUpdFun"
                            ParamCalibra(4).Tipo = DbType.String
                            ParamCalibra(4).Valor = ""

                            ParamCalibra(5).Campo = "DatUpdFun"
                            ParamCalibra(5).Tipo = DbType.DateTime
                            ParamCalibra(5).Valor = Now

                            ' The order code is escaped with FixString before being placed in the
                            ' condition.
                            If Funções.BDActualizar("Calibra", ParamCalibra, "CodOrdClb = '" & Funções.FixString(CType(FuncLinha("CodOrdClb"), String)) & "'", New Parametros.Funcionario) = True Then
                                Trabalhos.LogOT(CType(FuncLinha("CodOrdClb"), String), Now, "HI", "")

                                ' When change auditing is on, the before and after snapshots hold
                                ' only the status, plus the closing date on the after side.
                                If Propriedades.RegAlteracoes.RegAlteracoes = True Then
                                    Dim objLogAudit As New LogAudit With {
                                        .Produto = Produto
                                    }
                                    Dim ObjLogCalibra As New LogCalibra With {
                                        .StaOrdClb = "TM"
                                    }
                                    Dim ObjLogCalibra2 As New LogCalibra With {
                                        .StaOrdClb = "HI",
                                        .DatEncClb = Now
                                    }

                                    objLogAudit.CompararOTS(ObjLogCalibra, ObjLogCalibra2)
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                End Try
                FuncResultado.Clear()
            End Using

        End If

#End Region

#Region "Actualizar UltAptOrg no Auxpeça"

        ' Fills a missing Auxpeca.UltAptOrg from Orgaos through the object's type and the assembly
        ' location. JET puts the location match in WHERE, while SQL puts it in the join.
        If Propriedades.MotorBD = "JET" Then
            Linha = "UPDATE ((Auxpeca LEFT JOIN Objectos ON Auxpeca.CodObjeto = Objectos.CodObjeto) LEFT JOIN Orgaos ON Objectos.CodTipObj = Orgaos.CodTipObj) SET Auxpeca.UltAptOrg = Orgaos.UltAptOrg WHERE Auxpeca.UltAptOrg IS NULL AND Auxpeca.LocMontge IS NOT NULL AND Auxpeca.LocMontge <> '' AND Auxpeca.LocMontge = Orgaos.CodOrgao_"
        ElseIf Propriedades.MotorBD = "SQL" Then
            Linha = "UPDATE Auxpeca SET Auxpeca.UltAptOrg = Orgaos.UltAptOrg FROM Auxpeca LEFT JOIN Objectos ON Auxpeca.CodObjeto = Objectos.CodObjeto LEFT JOIN Orgaos ON Objectos.CodTipObj = Orgaos.CodTipObj AND Auxpeca.LocMontge = Orgaos.CodOrgao_ WHERE Auxpeca.UltAptOrg IS NULL AND Auxpeca.LocMontge IS NOT NULL AND Auxpeca.LocMontge <> ''"
        End If

        Funções.BDActualizar(Linha)

#End Region

#Region "UltEntrda e UltAptReg nos Artigos"
        If Propriedades.MotorBD = "SQL" Then
            ' SQL only. For every Artigos row, sets the last entry (E), exit (S) and inventory (I)
            ' movement ids for the same article and warehouse, counting only movements with
            ' FlgCnsLid = 1. The newest date wins, with ties broken by the highest id. OUTER APPLY
            ' yields NULL when no such movement exists, and that NULL is written.
            Linha = "UPDATE Artigos SET UltEntrda = B.UltMovMto, UltAptReg = C.UltMovMto, UltInvTar = D.UltMovMto FROM Artigos AS A OUTER APPLY (SELECT TOP 1 UltMovMto FROM Movimentos AS B WHERE B.CodArtigo = A.CodArtigo AND B.CodArmaze = A.CodArmaze AND B.CodMovMto = 'E' AND B.FlgCnsLid = 1 ORDER BY DatMovMto DESC, UltMovMto DESC) AS B OUTER APPLY (SELECT TOP 1 UltMovMto FROM Movimentos AS C WHERE C.CodArtigo = A.CodArtigo AND C.CodArmaze = A.CodArmaze AND C.CodMovMto = 'S' AND C.FlgCnsLid = 1 ORDER BY DatMovMto DESC, UltMovMto DESC) AS C OUTER APPLY (SELECT TOP 1 UltMovMto FROM Movimentos AS D WHERE D.CodArtigo = A.CodArtigo AND D.CodArmaze = A.CodArmaze AND D.CodMovMto = 'I' AND D.FlgCnsLid = 1 ORDER BY DatMovMto DESC, UltMovMto DESC) AS D"
            Funções.BDActualizar(Linha)
        End If
#End Region

#Region "Atualização Indicadores simples da tabela Analises"
        ' Only rows whose LngAnlInd is not yet 2 are read. Each converted row is marked 2, so it
        ' is not converted again.
        Linha = "SELECT UltAnlInd, CodTipInd, FrmAnlInd, LngAnlInd FROM Analises WHERE LngAnlInd <> 2"

        Using FuncResultado As DataSet = Funções.BDSelect(Linha)
            If FuncResultado.Tables.Count <> 0 Then
                ' The Try wraps the whole loop, so the first failing row stops conversion of the
                ' rows after it.
                Try
                    For Each FuncLinha As DataRow In FuncResultado.Tables(0).Rows

                        If Not FuncLinha.IsNull("FrmAnlInd") AndAlso FuncLinha("FrmAnlInd") <> "" AndAlso Not FuncLinha.IsNull("LngAnlInd") Then

                            ' A CodTipInd ending in S selects the simple conversion and one ending
                            ' in C the composite one. Rows ending otherwise stay unmarked and are
                            ' re-read on every run.
                            If Not FuncLinha.IsNull("CodTipInd") AndAlso FuncLinha("CodTipInd").ToString().ToUpper().EndsWith("S") Then

                                Param(0).Campo = "FrmAnlInd"
                                Param(0).Tipo = DbType.String
                                Param(0).Valor = Indicadores.ConverterFormulaIndSimples(CType(FuncLinha("FrmAnlInd"), String), CType(FuncLinha("LngAnlInd"), Integer))
                                Param(1).Campo = "LngAnlInd"
                                Param(1).Tipo = DbType.Double
                                Param(1).Valor = 2
                                ' UltAnlInd is concatenated without quotes, so the condition
                                ' relies on it being numeric.
                                Funções.BDActualizar("Analises", Param, "UltAnlInd = " & FuncLinha("UltAnlInd"))
                            ElseIf Not FuncLinha.IsNull("CodTipInd") AndAlso FuncLinha("CodTipInd").ToString().ToUpper().EndsWith("C") Then
                                'Indicadores Compostos
                                Param(0).Campo = "FrmAnlInd"
                                Param(0).Tipo = DbType.String
                                Param(0).Valor = Indicadores.ConverterFormulaIndComposto(CType(FuncLinha("FrmAnlInd"), String), CType(FuncLinha("LngAnlInd"), Integer))
                                Param(1).Campo = "LngAnlInd"
                                Param(1).Tipo = DbType.Double
                                Param(1).Valor = 2
                                Funções.BDActualizar("Analises", Param, "UltAnlInd = " & FuncLinha("UltAnlInd"))
                            End If
                        End If
                    Next

                Catch ex As Exception

                End Try
            End If

            FuncResultado.Clear()
        End Using

#End Region

    End Sub

    ''' <summary>
    ''' RunWorkerCompleted fires even when DoWork threw, so the scheduled-order check starts after
    ''' the housekeeping pass, whether it succeeded or failed.
    ''' </summary>
    Private Sub BWTarefas_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BWTarefas.RunWorkerCompleted
        BWOTProgramadas.RunWorkerAsync()
    End Sub

#Region "Objectos privados"
#End Region
End Class
