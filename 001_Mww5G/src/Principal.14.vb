' Narrows the main form's lists to the rows the user has selected, resets the main window's
' starting state, and opens the work-order date dialog. Each ActualizarListagem method works the
' same way. It copies the selected items, clears the list, and builds two OR-joined filters from
' the selection: a SQL WHERE condition and a report condition that uses braced field names. It
' then puts the copied items back, resizes the columns and stores a count caption and status text
' in the form's fields. All of these methods need LVPrincipal to have a selection; without one
' they only show a message and leave the stored filters unchanged.
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports BrightIdeasSoftware
Imports ObsaRen

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    '
    '
    '
    '
    '
    '
    '
    '
    '
    Public Function ActualizarDatasOT() As Boolean
        ' The Using block disposes the dialog on every path. RegEncontrado is read before anything
        ' else, so when no record is found the method returns False without clearing the filter or
        ' showing the dialog.
        Using ActualizarDatas As New ActualizarDatasOT()
        'Verificar se foi encontrado pelo menos um registo!
        If ActualizarDatas.RegEncontrado = True Then
            'Limpar o filtro actual e refazer a query
            Call LimparFiltro()
            'Abrir a janela para actualiza das datas
            ActualizarDatas.ShowDialog()
            'Selecciona e coloca o foco no primeiro registo
            LVPrincipalOT.Select()
            LVPrincipalOT.Focus()
            Return True
        Else
            Return False
        End If
        End Using
    End Function
    Public Sub ActualizarJanelaPrincipal()
        ' The shared TreeView, ListView, ListViewObj and TVObj references are pointed at this
        ' form's controls before anything else, so code that uses those references works on the
        ' current controls.
        TreeView = TVPrincipal
        ListView = LVPrincipal
        ListViewObj = LVPrincipalOT
        TVObj = TVObjectos
        Dim Raiz As New TreeNode
        'Colocar o objecto raiz da árvore
        With Raiz
            .Tag = ""
            ' The root caption depends first on Produto and then on ModoVisualizacao. If the
            ' product is not AWW or AWWE and the mode is none of DMM, Parque or Viatura, the root
            ' keeps no text.
            If Produto = "AWW" Or Produto = "AWWE" Then
                .Text = Funções.LoadString("F1520") 'Atenção que quando está Viaturas significa seleccionado o aviso de selecção
            Else
                If ModoVisualizacao = "DMM" Then
                    .Text = Funções.LoadString("F0618") 'Atenção que quando está Activos significa seleccionado o aviso de selecção
                ElseIf ModoVisualizacao = "Parque" Then
                    .Text = Funções.LoadString("F0196") 'Atenção que quando está Activos significa seleccionado o aviso de selecção
                ElseIf ModoVisualizacao = "Viatura" Then
                    .Text = Funções.LoadString("F1520") 'Atenção que quando está Viaturas significa seleccionado o aviso de selecção
                End If
            End If
            .ImageIndex = 0
            .SelectedImageIndex = 0
        End With
        ' Clearing first leaves the object tree with exactly one root node each time the window is
        ' refreshed.
        TVObjectos.Nodes.Clear()
        TVObjectos.Nodes.Add(Raiz)
        'Marcar o estado programado como activo, e desactivar as opções
        CBOTProgramada.Checked = True
        CBOTEmCurso.ForeColor = System.Drawing.Color.Gray
        CBOTExecutada.ForeColor = System.Drawing.Color.Gray
        CBOTAprovada.ForeColor = System.Drawing.Color.Gray
        CBOTTerminada.ForeColor = System.Drawing.Color.Gray
        CBOTNaoRealizada.ForeColor = System.Drawing.Color.Gray
        CBOTEncerrada.ForeColor = System.Drawing.Color.Gray
        'Actualizar o Armazém
        RegArmazem.CodArmazem = Propriedades.Armazem
        Call CarregarArmazem()
        'Marcar as encomendas
        CBEncDraft.Checked = True
        CBEncPrep.Checked = True
        CBEncEmitidas.Checked = True
        CBEncRecPar.Checked = True
        CBEncRecTot.ForeColor = System.Drawing.Color.Gray
        FiltroEncomendas.EncPreparacao.Checked = True
        FiltroEncomendas.EncPreparadas.Checked = True
        FiltroEncomendas.EncEmitida.Checked = True
        FiltroEncomendas.EncRecPar.Checked = True
    End Sub
    Public Sub ActualizarListagemArtigosArmazem()
        Dim LVI As New List(Of ListViewItem)
        'Definir Página
        If LVPrincipal.SelectedItems.Count <> 0 Then
            ' The selection is copied into LVI before Items.Clear, because clearing the items also
            ' empties SelectedItems. The copied items are re-added later, so the list ends up
            ' showing only the selection.
            LVPrincipal.BeginUpdate()
            '
            LVI.AddRange(LVPrincipal.SelectedItems.OfType(Of ListViewItem).ToList())
            LVPrincipal.Items.Clear()
            StatusItem.Text = ""
            FMateriaisArmazemParam.Clear()
            FMateriaisArmazemValor.Clear()
            FMateriaisArmazem = ""
            ' The filter limits rows to the current warehouse, then opens a group of article
            ' codes. For example, warehouse W with A1 and B2 selected gives WHERE
            ' Artigos.CodArmaze = 'W' AND (Artigos.CodArtigo = 'A1' OR Artigos.CodArtigo = 'B2').
            CondiçãoMateriaisArmazem = "WHERE Artigos.CodArmaze = '" & Funções.FixString(MateriaisArmazem.CodeText) & "' AND ("
            CondiçãoImpMateriaisArmazem = "{Artigos.CodArmaze} = '" & Funções.FixString(MateriaisArmazem.CodeText) & "' AND ("
            For Each LVItem As ListViewItem In LVI
                ' The last item closes the bracket and every earlier item adds OR. With a single
                ' selected item, the group holds only that one code.
                If LVI.IndexOf(LVItem) = LVI.Count - 1 Then
                    CondiçãoMateriaisArmazem &= "Artigos.CodArtigo = '" & Funções.FixString(LVItem.Text) & "') "
                    CondiçãoImpMateriaisArmazem &= "{Artigos.CodArtigo} = '" & Funções.FixString(LVItem.Text) & "') "
                Else
                    CondiçãoMateriaisArmazem &= "Artigos.CodArtigo = '" & Funções.FixString(LVItem.Text) & "' OR "
                    CondiçãoImpMateriaisArmazem &= "{Artigos.CodArtigo} = '" & Funções.FixString(LVItem.Text) & "' OR "
                End If
            Next
            '
            LVPrincipal.Items.AddRange(LVI.ToArray)
            LVI.Clear()
            Call Funções.RedimListView(LVPrincipal)
            LVPrincipal.EndUpdate()
            '
            FMateriaisArmazemParam.Add("F3256")
            FMateriaisArmazemValor.Add(CStr(LVPrincipal.Items.Count))
            FMateriaisArmazem = CStr(LVPrincipal.Items.Count) & " " & Funções.LoadString("F3256")
            '
            If LVPrincipal.Items.Count <> 0 Then
                StatusItem.Text = CStr(LVPrincipal.Items.Count) & " " & Funções.LoadString("F0431")
            End If
        Else
            ' With no selection, only a message is shown, and the filters and captions from the
            ' previous call stay as they were.
            Call MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub
    Public Sub ActualizarListagemArtigosMestreArtigos()
        Dim LVI As New List(Of ListViewItem)
        'Definir Página
        If LVPrincipal.SelectedItems.Count <> 0 Then
            LVPrincipal.BeginUpdate()
            '
            LVI.AddRange(LVPrincipal.SelectedItems.OfType(Of ListViewItem).ToList())
            LVPrincipal.Items.Clear()
            StatusItem.Text = ""
            FMateriaisMestreArtigosParam.Clear()
            FMateriaisMestreArtigosValor.Clear()
            FMateriaisMestreArtigos = ""
            ' Unlike the warehouse listing, no warehouse prefix is added. The SQL condition starts
            ' at WHERE ( and the report condition starts at a bare bracket.
            CondiçãoMateriaisMestreArtigos = "WHERE ("
            CondiçãoImpMateriaisMestreArtigos = "("
            For Each LVItem As ListViewItem In LVI
                If LVI.IndexOf(LVItem) = LVI.Count - 1 Then
                    CondiçãoMateriaisMestreArtigos &= "MestreArtigos.CodArtigo = '" & Funções.FixString(LVItem.Text) & "') "
                    CondiçãoImpMateriaisMestreArtigos &= "{MestreArtigos.CodArtigo} = '" & Funções.FixString(LVItem.Text) & "') "
                Else
                    CondiçãoMateriaisMestreArtigos &= "MestreArtigos.CodArtigo = '" & Funções.FixString(LVItem.Text) & "' OR "
                    CondiçãoImpMateriaisMestreArtigos &= "{MestreArtigos.CodArtigo} = '" & Funções.FixString(LVItem.Text) & "' OR "
                End If
            Next
            '
            LVPrincipal.Items.AddRange(LVI.ToArray)
            LVI.Clear()
            Call Funções.RedimListView(LVPrincipal)
            LVPrincipal.EndUpdate()
            '
            FMateriaisMestreArtigosParam.Add("F3256")
            FMateriaisMestreArtigosValor.Add(CStr(LVPrincipal.Items.Count))
            FMateriaisMestreArtigos = CStr(LVPrincipal.Items.Count) & " " & Funções.LoadString("F3256")
            '
            If LVPrincipal.Items.Count <> 0 Then
                StatusItem.Text = CStr(LVPrincipal.Items.Count) & " " & Funções.LoadString("F0431")
            End If
        Else
            Call MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub
    Public Sub ActualizarListagemDocumentosCusto()
        Dim LVI As New List(Of ListViewItem)
        'Definir Página
        If LVPrincipal.SelectedItems.Count <> 0 Then
            LVPrincipal.BeginUpdate()
            '
            LVI.AddRange(LVPrincipal.SelectedItems.OfType(Of ListViewItem).ToList())
            LVPrincipal.Items.Clear()
            StatusItem.Text = ""
            FDocCustoParam.Clear()
            FDocCustoValor.Clear()
            FDocCusto = ""
            ' The SQL condition starts from the login filter for cost documents. AND is appended
            ' if that text already contains WHERE, otherwise WHERE is appended. The test is a
            ' case-sensitive substring match.
            CondiçãoDocCusto = FiltroLogin.FiltroLoginDocCusto(False)
            If CondiçãoDocCusto.Contains("WHERE") Then
                CondiçãoDocCusto &= "AND ("
            Else
                CondiçãoDocCusto &= "WHERE ("
            End If
            ' The report condition begins with AND, so it can only be appended after some other
            ' report condition.
            CondiçãoImpDocCusto = "AND ("
            For Each LVItem As ListViewItem In LVI
                If LVI.IndexOf(LVItem) = LVI.Count - 1 Then
                    ' Cost documents are matched by the code kept in the item Tag, not by the
                    ' visible text. For example, Tags G1 and G2 give (Gastos.CodGastos = 'G1' OR
                    ' Gastos.CodGastos = 'G2').
                    CondiçãoDocCusto &= "Gastos.CodGastos = '" & Funções.FixString(CStr(LVItem.Tag)) & "') "
                    CondiçãoImpDocCusto &= "{Gastos.CodGastos} = '" & Funções.FixString(CStr(LVItem.Tag)) & "') "
                Else
                    CondiçãoDocCusto &= "Gastos.CodGastos = '" & Funções.FixString(CStr(LVItem.Tag)) & "' OR "
                    CondiçãoImpDocCusto &= "{Gastos.CodGastos} = '" & Funções.FixString(CStr(LVItem.Tag)) & "' OR "
                End If
            Next
            '
            LVPrincipal.Items.AddRange(LVI.ToArray)
            LVI.Clear()
            Call Funções.RedimListView(LVPrincipal)
            LVPrincipal.EndUpdate()
            '
            FDocCustoParam.Add("F3609")
            FDocCustoValor.Add(CStr(LVPrincipal.Items.Count))
            FDocCusto = CStr(LVPrincipal.Items.Count) & " " & Funções.LoadString("F3609")
            '
            If LVPrincipal.Items.Count <> 0 Then
                StatusItem.Text = CStr(LVPrincipal.Items.Count) & " " & Funções.LoadString("F0421")
            End If
        Else
            Call MsgBox(Funções.LoadString("F0428"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub
    Public Sub ActualizarListagemEncomendas()
        Dim LVI As New List(Of ListViewItem)
        'Definir Página
        If LVPrincipal.SelectedItems.Count <> 0 Then
            LVPrincipal.BeginUpdate()
            '
            LVI.AddRange(LVPrincipal.SelectedItems.OfType(Of ListViewItem).ToList())
            LVPrincipal.Items.Clear()
            'Declarar a Instancia dos Números de Encomendas
            NroEncomendas = New EncomendasNumero()
            StatusItem.Text = ""
            FEncomendaParam.Clear()
            FEncomendaValor.Clear()
            FEncomenda = ""
            CondEncomenda = "WHERE ("
            CondImpEncomenda = "AND ("
            'Definir Numero para apresentação na StatusBar
            For Each LVItem As ListViewItem In LVI
                'Definição do filtro da query (para posterior guardo em memória)
                If LVI.IndexOf(LVItem) = LVI.Count - 1 Then
                    ' The order number in Tag is inserted without quotes or FixString, so the Tag
                    ' must hold a bare numeric value. For example, Tags 10 and 12 give WHERE
                    ' (ReqEnc.UltRqcEnc = 10 OR ReqEnc.UltRqcEnc = 12).
                    CondEncomenda &= "ReqEnc.UltRqcEnc = " & LVItem.Tag & ") "
                    CondImpEncomenda &= "{ReqEnc.UltRqcEnc} = " & LVItem.Tag & ") "
                Else
                    CondEncomenda &= "ReqEnc.UltRqcEnc = " & LVItem.Tag & " OR "
                    CondImpEncomenda &= "{ReqEnc.UltRqcEnc} = " & LVItem.Tag & " OR "
                End If
                'Definição de Numero Encomendas para apresentação no StatusBar
                If LVItem.SubItems(3).Tag = "DRF" Then
                    NroEncomendas.EmPreparacao += 1
                ElseIf LVItem.SubItems(3).Tag = "ENC" Then
                    NroEncomendas.Preparadas += 1
                ElseIf LVItem.SubItems(3).Tag = "EMI" Then
                    NroEncomendas.Emitidas += 1
                ElseIf LVItem.SubItems(3).Tag = "PAR" Then
                    NroEncomendas.RecParcial += 1
                ElseIf LVItem.SubItems(3).Tag = "REC" Then
                    NroEncomendas.RecTotal += 1
                End If
            Next
            '
            LVPrincipal.Items.AddRange(LVI.ToArray)
            LVI.Clear()
            Call Funções.RedimListView(LVPrincipal)
            LVPrincipal.EndUpdate()
            '
            FEncomendaParam.Add("F3611")
            FEncomendaValor.Add(CStr(LVPrincipal.Items.Count))
            FEncomenda = CStr(LVPrincipal.Items.Count) & " " & Funções.LoadString("F3611")
            '
            If LVPrincipal.Items.Count <> 0 Then
                StatusItem.Text = CStr(LVPrincipal.Items.Count) & " " & Funções.LoadString("F2658")
            End If
            'Actualizar o número de Encomendas no Frame
            Call ActualizarNumeroEncomendas()
        Else
            Call MsgBox(Funções.LoadString("F2719"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub
    Public Sub ActualizarListagemItensCusto()
        Dim LVI As New List(Of ListViewItem)
        'Definir Página
        If LVPrincipal.SelectedItems.Count <> 0 Then
            LVPrincipal.BeginUpdate()
            '
            LVI.AddRange(LVPrincipal.SelectedItems.OfType(Of ListViewItem).ToList())
            LVPrincipal.Items.Clear()
            StatusItem.Text = ""
            FItemCustoParam.Clear()
            FItemCustoValor.Clear()
            FItemCusto = ""
            CondiçãoImpItemCusto = "AND ("
            For Each LVItem As ListViewItem In LVI
                If LVI.IndexOf(LVItem) = LVI.Count - 1 Then
                    ' Only the report condition is built here; no SQL condition is assigned.
                    ' Substring(1) drops the first character of the Tag, so Tag A42 gives
                    ' {Cadap.UltAptReg} = 42. A Tag that is Nothing makes ToString throw.
                    CondiçãoImpItemCusto &= "{Cadap.UltAptReg} = " & LVItem.Tag.ToString.Substring(1) & ") "
                Else
                    CondiçãoImpItemCusto &= "{Cadap.UltAptReg} = " & LVItem.Tag.ToString.Substring(1) & " OR "
                End If
            Next
            '
            LVPrincipal.Items.AddRange(LVI.ToArray)
            LVI.Clear()
            Call Funções.RedimListView(LVPrincipal)
            LVPrincipal.EndUpdate()
            '
            FItemCustoParam.Add("F3610")
            FItemCustoValor.Add(CStr(LVPrincipal.Items.Count))
            FItemCusto = CStr(LVPrincipal.Items.Count) & " " & Funções.LoadString("F3610")
            '
            If LVPrincipal.Items.Count <> 0 Then
                StatusItem.Text = CStr(LVPrincipal.Items.Count) & " " & Funções.LoadString("F0101")
            End If
        Else
            Call MsgBox(Funções.LoadString("F0093"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub
    Public Sub ActualizarListagemObjectos()
        Dim LVI As New List(Of ListViewItem)
        'Definir Página
        If LVPrincipal.SelectedItems.Count <> 0 Then
            LVPrincipal.BeginUpdate()
            '
            LVI.AddRange(LVPrincipal.SelectedItems.OfType(Of ListViewItem).ToList())
            LVPrincipal.Items.Clear()
            StatusItem.Text = ""
            FObjectoParam.Clear()
            FObjectoValor.Clear()
            FObjecto = ""
            ' The login filter for objects is followed directly by AND (, with no WHERE test like
            ' the cost-document listing has.
            CondiçãoObjecto = FiltroLogin.FiltroLoginObjectos(True) & "AND ("
            CondiçãoImpObjecto = "AND ("
            For Each LVItem As ListViewItem In LVI
                If LVI.IndexOf(LVItem) = LVI.Count - 1 Then
                    ' Objects are matched by their visible text, passed through FixString before
                    ' it is put in quotes.
                    CondiçãoObjecto &= "Objectos.CodObjeto = '" & Funções.FixString(LVItem.Text) & "') "
                    CondiçãoImpObjecto &= "{Objectos.CodObjeto} = '" & Funções.FixString(LVItem.Text) & "') "
                Else
                    CondiçãoObjecto &= "Objectos.CodObjeto = '" & Funções.FixString(LVItem.Text) & "' OR "
                    CondiçãoImpObjecto &= "{Objectos.CodObjeto} = '" & Funções.FixString(LVItem.Text) & "' OR "
                End If
            Next
            '
            LVPrincipal.Items.AddRange(LVI.ToArray)
            LVI.Clear()
            Call Funções.RedimListView(LVPrincipal)
            LVPrincipal.EndUpdate()
            '
            If Produto = "AWW" Or Produto = "AWWE" Then
                FObjectoParam.Add("F3255")
                FObjectoValor.Add(CStr(LVPrincipal.Items.Count))
                FObjecto = CStr(LVPrincipal.Items.Count) & " " & Funções.LoadString("F3255")
            Else
                FObjectoParam.Add("F3254")
                FObjectoValor.Add(CStr(LVPrincipal.Items.Count))
                FObjecto = CStr(LVPrincipal.Items.Count) & " " & Funções.LoadString("F3254")
            End If
            '
            If LVPrincipal.Items.Count <> 0 Then
                StatusItem.Text = CStr(LVPrincipal.Items.Count) & " " & Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196"))
            End If
        Else
            Call MsgBox(Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
    End Sub
End Class
