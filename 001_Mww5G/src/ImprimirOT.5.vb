' Prints the planned documents attached to one or more orders, choosing the orders from a single
' order, the rows selected in a calling list, or the full filtered list.
' ImprimirDocumentosPlaneados first builds a SQL query over LinksOts whose shape depends on which
' radio button is checked and on the form's Tag, with the boolean literals adjusted for the JET or
' SQL engine. The query runs through Funções.BDSelect. A first pass over the result checks whether
' any listed file exists. Only then is a print dialog shown, and each existing file is sent to the
' chosen printer once per copy through the shell "PrintTo" verb.
Imports ObsaRen
Imports GalteTra

Partial Public Class ImprimirOT
    Inherits System.Windows.Forms.Form


    Public Sub ImprimirDocumentosPlaneados()
        ' Holds a WHERE fragment first and is then overwritten with the full SELECT that wraps
        ' that fragment, so the fragment must be built before the SELECT is assembled.
        Dim Cmd As String = String.Empty
        ' Set on the first listed file found on disk. It decides both whether the print dialog
        ' appears and whether the "nothing to print" message is shown at the end.
        Dim DocExistente As Boolean = False
        Dim DsDocumentos As DataSet = New DataSet

        ' Copy counter for the printing loop.
        Dim x As Integer = 0

        ' Single-order mode: the order code comes from OpUm.Tag rather than from a list selection.
        If OpUm.Checked Then
            'Uma só OP(Ordem de Produção)
            If Propriedades.MotorBD = "JET" Then
                ' JET and SQL versions differ only in the boolean literal (True/False versus 1/0).
                ' Both keep links that have no UltAptTrf, or whose matching task is active, and
                ' exclude links flagged as URL documents.
                Cmd = "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = True)) " _
                    & "AND (LinksOts.URLDocMto IS NULL OR LinksOts.URLDocMto = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Cmd = "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = 1)) " _
                    & "AND (LinksOts.URLDocMto IS NULL OR LinksOts.URLDocMto = 0) "
            End If

            ' Only planned ('P') links marked 'S' in FlgImpDef are selected. The order code is
            ' passed through Funções.FixString before being quoted into the text.
            Cmd = "SELECT LinksOts.NomDocMto " _
                & "FROM (LinksOts LEFT JOIN TarefasOts ON LinksOts.UltAptTrf = TarefasOts.UltAptTrf AND LinksOts.CodOrdClb = TarefasOts.CodOrdClb) " _
                & "WHERE LinksOts.CodTipDoc = 'P' " _
                & "AND LinksOts.FlgImpDef = 'S' " _
                & Cmd _
                & "AND LinksOts.CodOrdClb = '" & Funções.FixString(OpUm.Tag) & "'"
        ElseIf OpSel.Checked Then
            '+ Que UMA OP
            'Ordem = SELECIONADA
            If Me.Tag = "Parque" Then
                ' Builds "AND (code = 'A' OR code = 'B' ...) " from the selected rows of the
                ' calling list; this fragment is appended after the fixed conditions further down.
                Cmd += "AND ("
                For Each objItem As ListViewItem In OT.ListView.SelectedItems
                    ' The position test leaves the trailing OR off the last item. For example,
                    ' with three selected rows A, B, C the result is "AND (LinksOts.CodOrdClb =
                    ' 'A' OR LinksOts.CodOrdClb = 'B' OR LinksOts.CodOrdClb = 'C' ) ".
                    If OT.ListView.SelectedItems.IndexOf(objItem) <> OT.ListView.SelectedItems.Count - 1 Then
                        ' In this list the order code sits in the second column (SubItems index
                        ' 1).
                        Cmd += ("LinksOts.CodOrdClb = '" & Funções.FixString(objItem.SubItems.Item(1).Text) & "' OR ")
                    Else
                        Cmd += ("LinksOts.CodOrdClb = '" & Funções.FixString(objItem.SubItems.Item(1).Text) & "' ")
                    End If
                Next
                Cmd += ") "
            ElseIf Me.Tag = "HistOT" Then
                Cmd += "AND ("
                For Each objItem As ListViewItem In HistOT.ListView.SelectedItems
                    If HistOT.ListView.SelectedItems.IndexOf(objItem) <> HistOT.ListView.SelectedItems.Count - 1 Then
                        ' Same column layout as the Parque list: the code is read from SubItems
                        ' index 1.
                        Cmd += ("LinksOts.CodOrdClb = '" & Funções.FixString(objItem.SubItems.Item(1).Text) & "' OR ")
                    Else
                        Cmd += ("LinksOts.CodOrdClb = '" & Funções.FixString(objItem.SubItems.Item(1).Text) & "' ")
                    End If
                Next
                Cmd += ") "
            ElseIf Me.Tag = "Pedidos" Then
                Cmd += "AND ("
                For Each objItem As ListViewItem In EstadoPedido.LVOT1.SelectedItems
                    If EstadoPedido.LVOT1.SelectedItems.IndexOf(objItem) <> EstadoPedido.LVOT1.SelectedItems.Count - 1 Then
                        ' In the Pedidos list the order code is the item's own text, its first
                        ' column.
                        Cmd += ("LinksOts.CodOrdClb = '" & Funções.FixString(objItem.Text) & "' OR ")
                    Else
                        Cmd += ("LinksOts.CodOrdClb = '" & Funções.FixString(objItem.Text) & "' ")
                    End If
                Next
                Cmd += ") "
            ElseIf Me.Tag = "Trabalhos" Then
                Cmd += "AND ("
                ' Selected objects are typed rows, so the code comes from the Codigo property
                ' rather than from a column.
                For Each objItem As PrincipalOTObjListView In Principal.ListViewObj.SelectedObjects.Cast(Of PrincipalOTObjListView)()
                    ' Here the OR prefix is decided by whether anything follows "AND (" yet, not
                    ' by position. The first code gets no OR and every later one is prefixed with
                    ' it.
                    If Cmd.EndsWith("AND (") Then
                        Cmd += ("LinksOts.CodOrdClb = '" & Funções.FixString(objItem.Codigo) & "' ")
                    Else
                        Cmd += ("OR LinksOts.CodOrdClb = '" & Funções.FixString(objItem.Codigo) & "' ")
                    End If
                Next
                Cmd += ") "
            End If

            ' The selection fragment is appended last, after the same planned, printable, active
            ' and non-URL conditions used in single-order mode.
            If Propriedades.MotorBD = "JET" Then
                Cmd = "SELECT LinksOts.NomDocMto " _
                    & "FROM (LinksOts LEFT JOIN TarefasOts ON LinksOts.UltAptTrf = TarefasOts.UltAptTrf AND LinksOts.CodOrdClb = TarefasOts.CodOrdClb) " _
                    & "WHERE LinksOts.CodTipDoc = 'P' " _
                    & "AND LinksOts.FlgImpDef = 'S' " _
                    & "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = True)) " _
                    & "AND (LinksOts.URLDocMto IS NULL OR LinksOts.URLDocMto = False) " _
                    & Cmd
            ElseIf Propriedades.MotorBD = "SQL" Then
                Cmd = "SELECT LinksOts.NomDocMto " _
                    & "FROM (LinksOts LEFT JOIN TarefasOts ON LinksOts.UltAptTrf = TarefasOts.UltAptTrf AND LinksOts.CodOrdClb = TarefasOts.CodOrdClb) " _
                    & "WHERE LinksOts.CodTipDoc = 'P' " _
                    & "AND LinksOts.FlgImpDef = 'S' " _
                    & "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = 1)) " _
                    & "AND (LinksOts.URLDocMto IS NULL OR LinksOts.URLDocMto = 0) " _
                    & Cmd
            End If

        ElseIf OpTodos.Checked Then
            '+ Que UMA OP
            If Me.Tag = "Parque" Then
                ' "All orders" mode: the engine-specific conditions are built first and then
                ' embedded in a query whose joins depend on the calling list.
                If Propriedades.MotorBD = "JET" Then
                    Cmd = "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = True)) " _
                    & "AND (LinksOts.URLDocMto IS NULL OR LinksOts.URLDocMto = False) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Cmd = "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = 1)) " _
                    & "AND (LinksOts.URLDocMto IS NULL OR LinksOts.URLDocMto = 0) "
                End If

                ' Joins Calibra and its lookup tables so the list's current filter can apply.
                ' Forneced is joined twice: once by the client code, which must have CodTipEnt
                ' 'C', and once by the supplier code (Forneced_1), which must have 'F'. Null or
                ' empty codes pass either test. CondObjectos is appended last, so it must be empty
                ' or begin with its own connector.
                Cmd = "SELECT LinksOts.NomDocMto " _
                    & "FROM (((((((((LinksOts LEFT JOIN TarefasOts ON LinksOts.UltAptTrf = TarefasOts.UltAptTrf AND LinksOts.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Calibra ON LinksOts.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld) LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd) LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " _
                    & "WHERE LinksOts.CodTipDoc = 'P' " _
                    & "AND LinksOts.FlgImpDef = 'S' " _
                    & Cmd _
                    & "AND (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " _
                    & "AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F')) " _
                    & CondObjectos

            ElseIf Me.Tag = "HistOT" Then
                ' Same query as the Parque case, restricted by CondObjectos.
                If Propriedades.MotorBD = "JET" Then
                    Cmd = "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = True)) " _
                    & "AND (LinksOts.URLDocMto IS NULL OR LinksOts.URLDocMto = False) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Cmd = "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = 1)) " _
                    & "AND (LinksOts.URLDocMto IS NULL OR LinksOts.URLDocMto = 0) "
                End If

                Cmd = "SELECT LinksOts.NomDocMto " _
                    & "FROM (((((((((LinksOts LEFT JOIN TarefasOts ON LinksOts.UltAptTrf = TarefasOts.UltAptTrf AND LinksOts.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Calibra ON LinksOts.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld) LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd) LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " _
                    & "WHERE LinksOts.CodTipDoc = 'P' " _
                    & "AND LinksOts.FlgImpDef = 'S' " _
                    & Cmd _
                    & "AND (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " _
                    & "AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F')) " _
                    & CondObjectos

            ElseIf Me.Tag = "Pedidos" Then
                ' Engine-specific conditions for the Pedidos list.
                If Propriedades.MotorBD = "JET" Then
                    Cmd = "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = True)) " _
                    & "AND (LinksOts.URLDocMto IS NULL OR LinksOts.URLDocMto = False) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Cmd = "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = 1)) " _
                    & "AND (LinksOts.URLDocMto IS NULL OR LinksOts.URLDocMto = 0) "
                End If

                ' The Pedidos variant joins only Calibra, so CondObjectos may refer only to
                ' LinksOts, TarefasOts or Calibra columns. No client or supplier type check is
                ' applied here.
                Cmd = "SELECT LinksOts.NomDocMto " _
                    & "FROM ((LinksOts LEFT JOIN TarefasOts ON LinksOts.UltAptTrf = TarefasOts.UltAptTrf AND LinksOts.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Calibra ON LinksOts.CodOrdClb = Calibra.CodOrdClb) " _
                    & "WHERE LinksOts.CodTipDoc = 'P' " _
                    & "AND LinksOts.FlgImpDef = 'S' " _
                    & Cmd _
                    & CondObjectos
            ElseIf Me.Tag = "Trabalhos" Then
                ' Engine-specific conditions for the Trabalhos list.
                If Propriedades.MotorBD = "JET" Then
                    Cmd = "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = True)) " _
                    & "AND (LinksOts.URLDocMto IS NULL OR LinksOts.URLDocMto = False) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Cmd = "AND (LinksOts.UltAptTrf IS NULL OR (NOT LinksOts.UltAptTrf IS NULL AND TarefasOts.FlgActivo = 1)) " _
                    & "AND (LinksOts.URLDocMto IS NULL OR LinksOts.URLDocMto = 0) "
                End If

                ' Adds a join to WebOt on top of the Parque joins and filters with
                ' Principal.CondAbrirOT instead of CondObjectos, so that condition may use WebOt
                ' columns.
                Cmd = "SELECT LinksOts.NomDocMto " _
                    & "FROM ((((((((((LinksOts LEFT JOIN TarefasOts ON LinksOts.UltAptTrf = TarefasOts.UltAptTrf AND LinksOts.CodOrdClb = TarefasOts.CodOrdClb) LEFT JOIN Calibra ON LinksOts.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld) LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd) LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) LEFT JOIN WebOt ON Calibra.CodOrdClb = WebOt.CodOrdClb) " _
                    & "WHERE LinksOts.CodTipDoc = 'P' " _
                    & "AND LinksOts.FlgImpDef = 'S' " _
                    & Cmd _
                    & "AND (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " _
                    & "AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F')) " _
                    & Principal.CondAbrirOT
            End If
        End If

        ' The returned DataSet is expected to carry the NomDocMto column in its first table. Only
        ' that column is used below.
        DsDocumentos = Funções.BDSelect(Cmd)

        If DsDocumentos.Tables.Count <> 0 Then
            Try
                ' This first pass only looks for any printable file, so the print dialog is not
                ' shown when none of the stored paths exist on disk.
                For Each Linha As DataRow In DsDocumentos.Tables(0).Rows
                    If Not Linha.IsNull("NomDocMto") Then
                        If System.IO.File.Exists(Linha("NomDocMto")) Then
                            DocExistente = True
                            Exit For
                        End If
                    End If
                Next
                If DocExistente Then
                    ' Page range, selection and print-to-file are disabled because only the
                    ' printer name and copy count are passed on to the external printing
                    ' application.
                    Dim p As New PrintDialog() With {.AllowPrintToFile = False, .AllowCurrentPage = False, .AllowSelection = False, .AllowSomePages = False}
                    ' If the dialog is cancelled, DocExistente stays True, so the closing "no
                    ' documents" message is not shown either.
                    If p.ShowDialog() = DialogResult.OK Then
                        For Each Linha As DataRow In DsDocumentos.Tables(0).Rows
                            If Not Linha.IsNull("NomDocMto") Then
                                If System.IO.File.Exists(Linha("NomDocMto")) Then
                                    ' Each copy is a separate shell print request. With Copies =
                                    ' 3, x runs 0, 1, 2 and the same file is sent three times.
                                    For x = 0 To p.PrinterSettings.Copies - 1
                                        ' The Process object is disposed once Start returns. The
                                        ' method does not wait for the associated application to
                                        ' finish printing.
                                        Using PDFPrint As New Process
                                            PDFPrint.StartInfo.UseShellExecute = True
                                            PDFPrint.StartInfo.CreateNoWindow = True
                                            PDFPrint.StartInfo.FileName = Linha("NomDocMto")
                                            ' "PrintTo" hands the file to whichever application is
                                            ' registered for its extension, passing the printer as
                                            ' an argument. The name is wrapped in quotes so
                                            ' printer names with spaces arrive as a single
                                            ' argument.
                                            PDFPrint.StartInfo.Verb = "PrintTo"
                                            PDFPrint.StartInfo.Arguments = """" & p.PrinterSettings.PrinterName & """"
                                            PDFPrint.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

                                            Try
                                                PDFPrint.Start()
                                            Catch exImp As Exception
                                                MsgBox(Linha("NomDocMto") & vbCrLf & exImp.Message, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                ' Exit For leaves only the copy loop, so after the
                                                ' message the remaining documents are still
                                                ' attempted.
                                                Exit For
                                            End Try
                                        End Using
                                    Next
                                End If
                            End If
                        Next

                    End If
                End If

            Catch ex As Exception

            End Try
        End If

        ' Empties the rows of every table in the DataSet once printing is done.
        DsDocumentos.Clear()

        ' Shown when the query returned no rows, when every row had a null path, or when no listed
        ' file exists.
        If DocExistente = False Then
            MsgBox(Funções.LoadString("F2276"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub
End Class
