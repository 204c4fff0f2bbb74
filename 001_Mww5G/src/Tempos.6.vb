' Fills the LVTempos list view from stored-procedure results in three variants: system
' unavailabilities, time records per object, and time records per system. CarregarObjecto loads
' the selected object into RegObjecto, shows it in CodEntidade and then calls CarregarTempos. The
' loaders share the form's DS dataset, the CSTempos sorter, StatusLabel and the CodEntidade.Tag
' key, which decides how the system column is labelled. Each loader follows the same order: clear
' the list, detach the sorter, query, build all items in memory, add them at once, reattach the
' sorter and sort, select the first item, resize the columns and clear the datasets.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.SqlDbType
Imports ObsaRen
Imports WindowsControl
Imports GalteTra

Partial Public Class Tempos
    Inherits System.Windows.Forms.Form

    ' <summary>Procedimento para carregar as indisponibilidades do sistema.</summary>
    Public Sub CarregarIndisponibilidadesSistema(ByVal Command As String)
        ' Receives the rows of DSIndisponibilidades whose UltAptInd matches the current row's
        ' parent; only the first match is ever read.
        Dim RowsTrabalho() As DataRow = Nothing
        Dim NovoItem As ListViewItem
        Dim ListaListViewItem As List(Of ListViewItem) = New List(Of ListViewItem)()
        Dim Texto As String = String.Empty
        Dim Tempo As Double = 0

        ' The wait cursor is restored at the end of the method, including when the load fails and
        ' the error dialog has been shown.
        Cursor = Cursors.WaitCursor

        LVTempos.Items.Clear()
        ' The sorter is detached so the list is not re-sorted as items arrive; it is reattached
        ' and applied once after filling.
        LVTempos.ListViewItemSorter = Nothing
        StatusLabel.Text = ""

        ' Lets the cleared list, the status label and the cursor repaint before the blocking query
        ' runs.
        Application.DoEvents()

        ' executar o Stored Procedure, com retorno do DataSet
        DS = Funções.BDSelect(Command)

        ' The load needs at least one table with at least one row; otherwise the list stays empty
        ' and the status label is cleared further down.
        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
            Try

                ' Runs before the loop because the parent lookup inside it reads
                ' DSIndisponibilidades.Tables(0).
                CarregarIndisponibilidades()

                For Each Item As DataRow In DS.Tables(0).Rows
                    NovoItem = New ListViewItem
                    ' The item keeps the row's UltAptInd as its key, or -1 when the column is
                    ' null.
                    NovoItem.Tag = IIf(Item.IsNull("UltAptInd") = False, Item("UltAptInd"), -1)

                    Texto = Funções.LoadString("F1454") ' Sistema Geral

                    ' Apenas se o utilizador associou uma entidade, é que os tempos mostram também o sistema associado
                    If CodEntidade.Tag <> "" Then
                        ' With an entity selected, the generic label is replaced by the system
                        ' code, plus " - description" when both are present; a null code leaves
                        ' the column empty.
                        Texto = IIf(Item.IsNull("CodSistem") = False, Item("CodSistem"), "")
                        If Texto <> "" And (Item.IsNull("DscSistem") = False AndAlso Item("DscSistem") <> "") Then
                            Texto &= " - " & Item("DscSistem")
                        End If
                    End If

                    NovoItem.Text = Texto

                    ' The second column maps only the type codes O and I, ignoring case; any other
                    ' code or a null gives an empty cell.
                    Texto = ""
                    If Item.IsNull("CodTipInd") = False Then
                        ' verifica se é indisponibilidade de sistema OU indisponibilidade de objecto
                        If Item("CodTipInd").ToString.ToUpper = "O" Then
                            Texto = Funções.LoadString("F1337")
                        ElseIf Item("CodTipInd").ToString.ToUpper = "I" Then
                            Texto = Funções.LoadString("F1339")
                        End If
                    End If

                    NovoItem.SubItems.Add(Texto)

                    ' A null date still adds an empty sub-item, so every row has the same number
                    ' of columns.
                    If Item.IsNull("DatIniInd") = False Then
                        NovoItem.SubItems.Add(CDate(Item("DatIniInd")).ToString(Propriedades.DateFormat & " HH:mm"))
                    Else
                        NovoItem.SubItems.Add("")
                    End If
                    If Item.IsNull("DatFimInd") = False Then
                        NovoItem.SubItems.Add(CDate(Item("DatFimInd")).ToString(Propriedades.DateFormat & " HH:mm"))
                    Else
                        NovoItem.SubItems.Add("")
                    End If

                    ' Time is shown only for active rows with a value; otherwise 0.00. For
                    ' example, 1234.5 shows as "1,234.50" under a culture that groups with commas.
                    Tempo = 0
                    If Item.IsNull("FlgIndAct") = False AndAlso CBool(Item("FlgIndAct")) = True Then
                        If Item.IsNull("ValTmpInd") = False Then Tempo = Item("ValTmpInd")
                    End If
                    NovoItem.SubItems.Add(Tempo.ToString("#,##0.00"))

                    ' Default text for the last column. It remains when a valid parent has no
                    ' cleaning order and no matching row in DSIndisponibilidades.
                    Texto = Funções.LoadString("F1469")

                    ' The last column has three cases: a parent id other than -1, a parent id of
                    ' -1, and no parent. The last two build the same text.
                    If Item.IsNull("UltPaiInd") = False Then ' A Ultima Indisponibilidade É UM PAI.

                        If Item("UltPaiInd") <> -1 Then  'para garantir que o pai existe

                            ' When the row has a cleaning order, it takes precedence over looking
                            ' up the parent unavailability.
                            If Item.IsNull("CodOrdClb") = False Then
                                Texto = Item("CodOrdClb")

                                If Item.IsNull("StaOrdClb") = False AndAlso _
                                    (Item("StaOrdClb").ToString.ToUpper = "TM" Or Item("StaOrdClb").ToString.ToUpper = "HI") Then
                                    If Item.IsNull("DatIniClb") = False Then
                                        Texto &= " - " & CDate(Item("DatIniClb")).ToString(Propriedades.DateFormat & " HH:mm")
                                    End If

                                    If Item.IsNull("DatFimClb") = False Then
                                        Texto &= " - " & CDate(Item("DatFimClb")).ToString(Propriedades.DateFormat & " HH:mm")
                                    End If
                                End If

                                Texto = Funções.LoadString("F0050") & ": " & Texto

                            Else
                                ' Vai buscar apenas uma indisponibilidade/paragem aberta
                                RowsTrabalho = DSIndisponibilidades.Tables(0).Select("UltAptInd = " & Item("UltPaiInd"))

                                If RowsTrabalho.Length <> 0 Then  ' Existem items a mostrar

                                    ' Type O shows the object code and type S shows the system
                                    ' code. For any other type, Texto still holds the default
                                    ' label, so the dates are appended after it.
                                    If RowsTrabalho(0).IsNull("CodTipReg") = False AndAlso RowsTrabalho(0)("CodTipReg").ToString.ToUpper = "O" Then
                                        Texto = IIf(RowsTrabalho(0).IsNull("CodObjeto") = False, RowsTrabalho(0)("CodObjeto"), "")

                                    ElseIf RowsTrabalho(0).IsNull("CodTipReg") = False AndAlso RowsTrabalho(0)("CodTipReg").ToString.ToUpper = "S" Then
                                        Texto = IIf(RowsTrabalho(0).IsNull("CodSistem") = False, RowsTrabalho(0)("CodSistem"), "")
                                    End If

                                    ' The parent's dates are joined with " - ". When no code was
                                    ' found, the first available date starts the text.
                                    If RowsTrabalho(0).IsNull("DatIniInd") = False Then
                                        If Texto <> "" Then
                                            Texto &= " - " & CDate(RowsTrabalho(0)("DatIniInd")).ToString(Propriedades.DateFormat & " HH:mm")
                                        Else
                                            Texto = CDate(RowsTrabalho(0)("DatIniInd")).ToString(Propriedades.DateFormat & " HH:mm")
                                        End If
                                    End If
                                    If RowsTrabalho(0).IsNull("DatFimInd") = False Then
                                        If Texto <> "" Then
                                            Texto &= " - " & CDate(RowsTrabalho(0)("DatFimInd")).ToString(Propriedades.DateFormat & " HH:mm")
                                        Else
                                            Texto = CDate(RowsTrabalho(0)("DatFimInd")).ToString(Propriedades.DateFormat & " HH:mm")
                                        End If
                                    End If
                                End If
                            End If

                        Else ' UltPaiInd = -1

                            ' A Indisponibilidade de sistema está associada a uma paragem / limpeza
                            If Item.IsNull("CodOrdClb") = False Then ' Pai é uma Ordem de Limpeza
                                ' Same formatting as the valid-parent branch: the order code, with
                                ' dates only for TM or HI, then the order label in front.
                                Texto = Item("CodOrdClb")

                                If Item.IsNull("StaOrdClb") = False AndAlso _
                                    (Item("StaOrdClb").ToString.ToUpper = "TM" Or Item("StaOrdClb").ToString.ToUpper = "HI") Then
                                    If Item.IsNull("DatIniClb") = False Then
                                        Texto &= " - " & CDate(Item("DatIniClb")).ToString(Propriedades.DateFormat & " HH:mm")
                                    End If

                                    If Item.IsNull("DatFimClb") = False Then
                                        Texto &= " - " & CDate(Item("DatFimClb")).ToString(Propriedades.DateFormat & " HH:mm")
                                    End If
                                End If

                                Texto = Funções.LoadString("F0050") & ": " & Texto

                            Else
                                ' Without a cleaning order, the default label is assigned again
                                ' explicitly.
                                Texto = Funções.LoadString("F1469")
                            End If

                        End If

                    Else ' A Última Indisponibilidade Não é um Pai

                        ' With no parent id at all, only the row's own cleaning order can be
                        ' shown; otherwise the default label is used.
                        If Item.IsNull("CodOrdClb") = False Then ' Pai é uma Ordem de Limpeza
                            Texto = Item("CodOrdClb")

                            If Item.IsNull("StaOrdClb") = False AndAlso _
                                (Item("StaOrdClb").ToString.ToUpper = "TM" Or Item("StaOrdClb").ToString.ToUpper = "HI") Then
                                If Item.IsNull("DatIniClb") = False Then
                                    Texto &= " - " & CDate(Item("DatIniClb")).ToString(Propriedades.DateFormat & " HH:mm")
                                End If

                                If Item.IsNull("DatFimClb") = False Then
                                    Texto &= " - " & CDate(Item("DatFimClb")).ToString(Propriedades.DateFormat & " HH:mm")
                                End If
                            End If

                            Texto = Funções.LoadString("F0050") & ": " & Texto

                        Else
                            Texto = Funções.LoadString("F1469")
                        End If
                    End If

                    ' Each item ends with five sub-items after its main text: type, start, end,
                    ' time and origin.
                    NovoItem.SubItems.Add(Texto)
                    ListaListViewItem.Add(NovoItem)
                Next


                ' The items are added in one call. If any row throws inside the loop, none of the
                ' rows built so far reach the list.
                LVTempos.Items.AddRange(ListaListViewItem.ToArray())

            Catch ex As Exception
                ' mostra mensagem de erro
                Dim Erro As New ObsaRen.Erro
                ' The exception message is shown in the ObsaRen error dialog, and the method then
                ' continues with sorting and cleanup on whatever the list holds.
                Erro.Produto = Principal.Produto
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try
        End If

        With LVTempos
            ' The display order is set entirely by CSTempos, applied once after the whole list is
            ' filled.
            .ListViewItemSorter = CSTempos
            .Sort()

            ' The item count is used as a Boolean, so any non-zero count selects and scrolls to
            ' the first item.
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
                ' The status shows the number of items followed by a loaded label.
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F0951") 'NÚMERO OCORRÊNCIAS
            Else
                StatusLabel.Text = ""
            End If

            .Focus()
            .Select()
        End With

        ' Column widths are adjusted only after the final content is in place.
        Funções.RedimListView(LVTempos)

        ' The dataset rows are discarded once copied into the list items. DSIndisponibilidades is
        ' cleared even on runs where the rows check skipped CarregarIndisponibilidades.
        DS.Clear()
        DSIndisponibilidades.Clear()
        Cursor = Cursors.Default

    End Sub

    Public Sub CarregarObjecto(Objecto As String)
        ' The object code is set on RegObjecto before loading, so Funções.CarregarObjecto can fill
        ' in the remaining fields.
        With RegObjecto
            .CodObjecto = Objecto
            ' A login bound to a cost centre loads with mode "I" and a login bound to a customer
            ' with mode "E". Both need a non-empty login code; any other case loads by the current
            ' user.
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If

            ' CodEntidade.Tag becomes the object code. The loaders test it to choose between the
            ' generic system label and the row's own system.
            CodEntidade.Tag = .CodObjecto
            CodEntidade.Text = .Texto.ToUpper

            ' Inactive objects are shown in grey; active ones use the normal window text colour.
            If .Activo = True Then
                CodEntidade.ForeColor = SystemColors.WindowText
            Else
                CodEntidade.ForeColor = Color.Gray
            End If

            ' The times are reloaded right away only when NObjectos is False.
            If NObjectos = False Then
                CarregarTempos()
            End If
        End With
    End Sub

    ' <summary>Procedimento para carregar o tempo do sistema afecto a um objecto.
    ' </summary>
    Public Sub CarregarTempoFuncObjecto(ByVal Command As String)
        ' Lists time records per object with three columns: object, record date, and either the
        ' default label or the reference and factor. It uses the same clear, fill, sort and
        ' cleanup sequence as the unavailability loader.
        Dim NovoItem As ListViewItem
        Dim ListaListViewItem As List(Of ListViewItem) = New List(Of ListViewItem)
        Dim Texto As String = String.Empty

        Cursor = Cursors.WaitCursor

        LVTempos.Items.Clear()
        LVTempos.ListViewItemSorter = Nothing
        StatusLabel.Text = ""

        Application.DoEvents()

        ' executar o Stored Procedure, com retorno do DataSet
        DS = Funções.BDSelect(Command)

        ' Unlike the unavailability loader, only a table is required; an empty table just leaves
        ' the list empty.
        If DS.Tables.Count <> 0 Then
            Try

                For Each Item As DataRow In DS.Tables(0).Rows
                    NovoItem = New ListViewItem
                    ' The item keeps UltAptTmp as its key, or -1 when the column is null.
                    NovoItem.Tag = IIf(Item.IsNull("UltAptTmp") = False, Item("UltAptTmp"), -1)

                    ' Shows the object code, plus " - description" when both exist; a null code
                    ' gives an empty first column.
                    Texto = IIf(Item.IsNull("CodObjeto") = False, Item("CodObjeto"), "")
                    If Texto <> "" And (Item.IsNull("DscObjeto") = False AndAlso Item("DscObjeto") <> "") Then
                        Texto &= " - " & Item("DscObjeto")
                    End If

                    NovoItem.Text = Texto

                    ' Only the date is shown here, without hours, unlike the unavailability dates.
                    If Item.IsNull("DatAptTmp") = False Then
                        NovoItem.SubItems.Add(CDate(Item("DatAptTmp")).ToString(Propriedades.DateFormat))
                    Else
                        NovoItem.SubItems.Add("")
                    End If

                    ' The default text applies unless OptAptTmp is 1. With option 1 the text
                    ' becomes the reference label and code and/or the factor, for example "<label>
                    ' (OBJ2) X 0.50000"; when neither is present the cell is left empty.
                    Texto = Funções.LoadString("F1456") & " - " & Funções.LoadString("F1337")
                    If Item.IsNull("OptAptTmp") = False AndAlso Item("OptAptTmp") = 1 Then
                        Texto = ""

                        If Item.IsNull("CodObjRef") = False AndAlso Item("CodObjRef") <> "" Then
                            Texto = Funções.LoadString("F1449") & " (" & Item("CodObjRef") & ")"
                        End If

                        ' The factor is always shown with five decimals. With no reference code,
                        ' the factor alone fills the cell.
                        If Item.IsNull("FctAptTmp") = False Then
                            If Texto <> "" Then
                                Texto &= " X " & CDbl(Item("FctAptTmp")).ToString("#,##0.00000")
                            Else
                                Texto = CDbl(Item("FctAptTmp")).ToString("#,##0.00000")
                            End If
                        End If
                    End If

                    NovoItem.SubItems.Add(Texto)
                    ListaListViewItem.Add(NovoItem)
                Next


                ' As in the other loaders, an exception in the loop leaves the list empty, because
                ' the items are added only after the loop.
                LVTempos.Items.AddRange(ListaListViewItem.ToArray())

            Catch ex As Exception
                ' mostra mensagem de erro
                Dim Erro As New ObsaRen.Erro
                Erro.Produto = Principal.Produto
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try
        End If

        With LVTempos
            .ListViewItemSorter = CSTempos
            .Sort()
            ' The count is shown with the records label rather than the occurrences label used for
            ' unavailabilities, and the first item is not scrolled into view here.
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1451") 'REGISTOS
            Else
                StatusLabel.Text = ""
            End If
            .Focus()
            .Select()
        End With

        Funções.RedimListView(LVTempos)

        ' Only the rows of DS are cleared; this loader does not use DSIndisponibilidades.
        DS.Clear()
        Cursor = Cursors.Default

    End Sub


    ' <summary>Procedimento para carregar o tempo do sistema afecto ao utilizador.
    ' </summary>
    Public Sub CarregarTempoFuncSistema(ByVal Command As String)
        ' Lists time records per system with the same columns and option rules as the per-object
        ' loader. The first column follows the entity rule of the unavailability loader.
        Dim NovoItem As ListViewItem
        Dim ListaListViewItem As List(Of ListViewItem) = New List(Of ListViewItem)
        Dim Texto As String = String.Empty

        Cursor = Cursors.WaitCursor

        LVTempos.Items.Clear()
        LVTempos.ListViewItemSorter = Nothing
        StatusLabel.Text = ""

        ' No DoEvents runs before this query, so the cleared list and the wait cursor may not
        ' repaint until the query returns.
        DS = Funções.BDSelect(Command)

        If DS.Tables.Count <> 0 Then
            Try

                For Each Item As DataRow In DS.Tables(0).Rows
                    NovoItem = New ListViewItem
                    NovoItem.Tag = IIf(Item.IsNull("UltAptTmp") = False, Item("UltAptTmp"), -1)

                    Texto = Funções.LoadString("F1454") ' Sistema Geral

                    ' Apenas se o utilizador associou uma entidade, é que os tempos mostram também o sistema associado
                    If CodEntidade.Tag <> "" Then
                        Texto = IIf(Item.IsNull("CodSistem") = False, Item("CodSistem"), "")
                        If Texto <> "" And (Item.IsNull("DscSistem") = False AndAlso Item("DscSistem") <> "") Then
                            Texto &= " - " & Item("DscSistem")
                        End If
                    End If

                    NovoItem.Text = Texto

                    If Item.IsNull("DatAptTmp") = False Then
                        NovoItem.SubItems.Add(CDate(Item("DatAptTmp")).ToString(Propriedades.DateFormat))
                    Else
                        NovoItem.SubItems.Add("")
                    End If

                    Texto = Funções.LoadString("F1456") & " - " & Funções.LoadString("F1337")
                    ' With OptAptTmp equal to 1, the cell can end up empty if the row has neither
                    ' a reference code nor a factor.
                    If Item.IsNull("OptAptTmp") = False AndAlso Item("OptAptTmp") = 1 Then
                        Texto = ""

                        If Item.IsNull("CodObjRef") = False AndAlso Item("CodObjRef") <> "" Then
                            Texto = Funções.LoadString("F1449") & " (" & Item("CodObjRef") & ")"
                        End If

                        If Item.IsNull("FctAptTmp") = False Then
                            If Texto <> "" Then
                                Texto &= " X " & CDbl(Item("FctAptTmp")).ToString("#,##0.00000")
                            Else
                                Texto = CDbl(Item("FctAptTmp")).ToString("#,##0.00000")
                            End If
                        End If
                    End If

                    NovoItem.SubItems.Add(Texto)
                    ListaListViewItem.Add(NovoItem)
                Next


                LVTempos.Items.AddRange(ListaListViewItem.ToArray())

            Catch ex As Exception
                ' mostra mensagem de erro
                Dim Erro As New ObsaRen.Erro
                Erro.Produto = Principal.Produto
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try
        End If

        With LVTempos
            .ListViewItemSorter = CSTempos
            .Sort()
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                StatusLabel.Text = .Items.Count & " " & Funções.LoadString("F1451") 'REGISTOS
            Else
                StatusLabel.Text = ""
            End If
            .Focus()
            .Select()
        End With

        Funções.RedimListView(LVTempos)
        ' The dataset rows are released after the list has been populated and resized; the cursor
        ' is reset last.
        DS.Clear()
        Cursor = Cursors.Default

    End Sub
End Class
