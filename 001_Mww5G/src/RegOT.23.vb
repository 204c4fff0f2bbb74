' Copies the tool rows and reading points defined for a ficha into the order identified by
' CodOT.Tag, inserting one database row per usable source row and mirroring each successful insert
' as an item in LVPFerramentas or LVPontosLeitura. Both methods follow the same path: build a
' SELECT from the ficha code, run it through Funções.BDSelect, skip rows lacking key fields, write
' through Funções.BDInserir (or BDActualizar), then sort the list, select its first item and
' resize its columns. Each new key comes from a Funções code generator and is kept in the item's
' Tag, which CarregarFMPLeituras later uses to target updates. An exception in a row loop stops
' the remaining rows and is shown in an Erro dialog, while rows already written stay in the
' database.
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CodIntPrepFicha picks which preparation's tools are read (-1 means tools with no
    ''' preparation), while CodIntPrep is only the value written to FerrOT.UltAptTrf (-1 writes an
    ''' empty value); the two are independent, so callers must pass both when a preparation is
    ''' involved.
    ''' </summary>
    Public Sub CarregarFMPFerramentas(ByVal CodIntFicha As Integer, Optional ByVal CodIntPrepFicha As Integer = -1, Optional ByVal CodIntPrep As Integer = -1)
        Dim RegOT As String, Regras As DataRow
        Dim DtOrigem As DataTable
        Dim CodIntFerrOT As Integer
        Dim Lista As ListViewItem
        CodIntFerrOT = 0
        RegOT = String.Empty
        ' Painting is suspended until EndUpdate after the Using block, so every item added in the
        ' loop shows at once.
        LVPFerramentas.BeginUpdate()
        'Seleccionar todas as ferramentas da(s) preparação(ões)
        RegOT = "SELECT TarefasFicha.CodTipPrp, TarefasFicha.CodPlnMan, TarefasFicha.FlgPlnMan, TarefasFicha.CodPlnPrp, FerrFicha.CodTipObj, " &
                CStr(DscParam.DscTipObjecto(Idioma)) &
                ", FerrFicha.QtdFermta " &
                "FROM ((FerrFicha LEFT JOIN TarefasFicha ON FerrFicha.UltAptFic = TarefasFicha.UltAptFic AND FerrFicha.UltAptTrf = TarefasFicha.UltAptTrf) " &
                "LEFT JOIN TipObjeto ON FerrFicha.CodTipObj = TipObjeto.CodTipObj) " &
                "WHERE FerrFicha.UltAptFic = " & CodIntFicha & " " &
                If(CodIntPrepFicha <> -1, "AND FerrFicha.UltAptTrf = " & CodIntPrepFicha, "AND FerrFicha.UltAptTrf IS NULL")
        ' The WHERE clause switches on CodIntPrepFicha: with 12 it ends in "AND
        ' FerrFicha.UltAptTrf = 12", with -1 in "AND FerrFicha.UltAptTrf IS NULL", so a ficha's
        ' general tools and its per-preparation tools are loaded by separate calls.
        Using DsOT As DataSet = Funções.BDSelect(RegOT)
            If DsOT.Tables.Count <> 0 Then
                Try
                    DtOrigem = DsOT.Tables(0)
                    For Each Regras In DtOrigem.Rows
                        'Se o objecto ou o quantidade de ferramentas não exitir, não insere
                        If Not Regras.IsNull("CodTipObj") AndAlso Regras.Item("CodTipObj") <> "" AndAlso Not (Regras.IsNull("QtdFermta")) Then
                            Dim Param(6) As Functions.Param
                            ' A fresh code is generated for every inserted tool, and the same
                            ' value becomes both the FerrOT key and the list item's Tag.
                            CodIntFerrOT = Funções.CalcularCódigoFerramentaOT()
                            Param(0).Campo = "UltAptPrv"
                            Param(0).Tipo = DbType.Double
                            Param(0).Valor = CodIntFerrOT
                            Param(1).Campo = "CodOrdClb"
                            Param(1).Tipo = DbType.String
                            Param(1).Valor = Me.CodOT.Tag
                            Param(2).Campo = "UltAptFic"
                            Param(2).Tipo = DbType.Double
                            Param(2).Valor = CodIntFicha
                            Param(3).Campo = "UltAptTrf"
                            Param(3).Tipo = DbType.Double
                            Param(3).Valor = If(CodIntPrep <> -1, CodIntPrep, "")
                            Param(4).Campo = "CodTipFer"
                            Param(4).Tipo = DbType.String
                            ' Every tool copied by this method is stored with tool type "P".
                            Param(4).Valor = "P"
                            Param(5).Campo = "CodTipObj"
                            Param(5).Tipo = DbType.String
                            Param(5).Valor = Regras.Item("CodTipObj")
                            Param(6).Campo = "QtdFermta"
                            Param(6).Tipo = DbType.Double
                            Param(6).Valor = Regras.Item("QtdFermta")
                            ' The list item is built only when the insert reports success, keeping
                            ' the list in step with FerrOT.
                            If Funções.BDInserir("FerrOT", Param) Then
                                Lista = New ListViewItem With {.Tag = CodIntFerrOT}
                                ' Preparation type "B" appends CodPlnMan and greys the row when
                                ' FlgPlnMan is true; type "P" appends CodPlnPrp; any other or null
                                ' type shows the bare CodFMP. For example, type "b" with CodPlnMan
                                ' "PM7" shows CodFMP & " / PM7", since the comparison upper-cases
                                ' first.
                                If Not Regras.IsNull("CodTipPrp") AndAlso Regras.Item("CodTipPrp").ToString.ToUpper = "B" Then
                                    Lista.Text = Me.RegFMP.CodFMP & If(Not Regras.IsNull("CodPlnMan") AndAlso Regras.Item("CodPlnMan") <> "", " / " & Regras.Item("CodPlnMan"), "")
                                    Lista.ForeColor = If(Not Regras.IsNull("FlgPlnMan") AndAlso CBool(Regras.Item("FlgPlnMan")), Color.Gray, SystemColors.WindowText)
                                ElseIf Not Regras.IsNull("CodTipPrp") AndAlso Regras.Item("CodTipPrp").ToString.ToUpper = "P" Then
                                    Lista.Text = Me.RegFMP.CodFMP & If(Not Regras.IsNull("CodPlnPrp") AndAlso Regras.Item("CodPlnPrp") <> "", " / " & Regras.Item("CodPlnPrp"), "")
                                    Lista.ForeColor = SystemColors.WindowText
                                Else
                                    Lista.Text = Me.RegFMP.CodFMP
                                    Lista.ForeColor = SystemColors.WindowText
                                End If
                                'Criar Subitem com o objecto
                                Lista.SubItems.Add(Regras.Item("CodTipObj") & DscParam.DscTipObjecto(Regras, Idioma, True))
                                'Criar Subitem com a quantidade de ferramentas
                                Lista.SubItems.Add(CDbl(Regras.Item("QtdFermta")).ToDecimal)
                                LVPFerramentas.Items.Add(Lista)
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' The Try wraps the whole loop, so one bad row ends the loop rather than being
                    ' skipped.
                    Dim E As New Erro With {.Produto = Principal.Produto}
                    E.CodErro.Text = ex.Message
                    E.ShowDialog()
                End Try
            End If
            DsOT.Clear()
        End Using
        With LVPFerramentas
            .Sort()
            .EndUpdate()
            ' The first item is selected only when nothing is selected yet, so a selection made
            ' before reloading is kept.
            If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
        End With
        Funções.RedimListView(LVPFerramentas)
    End Sub

    ''' <summary>
    ''' Items already in LVPontosLeitura are reused: a point that is already listed has its existing
    ''' reading moved to this ficha instead of getting a second reading.
    ''' </summary>
    Public Sub CarregarFMPLeituras(ByVal CodIntFicha As Integer)
        Dim RegOT As String
        Dim CodIntLeitura As Integer
        Dim FlgActualizar As Boolean
        CodIntLeitura = -1
        RegOT = String.Empty
        FlgActualizar = False
        LVPontosLeitura.BeginUpdate()
        'Seleccionar todos os pontos da preparação
        RegOT = "SELECT PontosFicha.CodPonto_, ParamLeitura.DscPonto_, ParamLeitura.UndPonto_, PontosObj.RefMinPto, PontosObj.RefMaxPto " &
                "FROM ((PontosFicha LEFT JOIN ParamLeitura ON PontosFicha.CodPonto_ = ParamLeitura.CodPonto_) " &
                "LEFT JOIN PontosObj ON PontosFicha.CodObjeto = PontosObj.CodObjeto AND PontosFicha.CodPonto_ = PontosObj.CodPonto_) " &
                "WHERE PontosFicha.UltAptFic = " & CodIntFicha
        Using DsOT As DataSet = Funções.BDSelect(RegOT)
            If DsOT.Tables.Count <> 0 Then
                Try
                    Dim DtOrigem As DataTable = DsOT.Tables(0)
                    For Each Regras As DataRow In DtOrigem.Rows
                        ' Rows with no point code or no description are ignored, because the item
                        ' text "code - description" is what later matching depends on.
                        If Not Regras.IsNull("CodPonto_") AndAlso Regras.Item("CodPonto_") <> "" AndAlso Not Regras.IsNull("DscPonto_") AndAlso Regras.Item("DscPonto_") <> "" Then
                            FlgActualizar = False
                            'Se já tiver uma leitura com um ponto é alterado
                            Dim ListaItems As ListViewItem = LVPontosLeitura.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(ListaR As ListViewItem) ListaR.SubItems.Item(0).Text.StartsWith(Regras.Item("CodPonto_") & " - ", StringComparison.Ordinal))
                            If ListaItems IsNot Nothing Then
                                'Actualizar local para leituras
                                Dim Param(0) As Functions.Param
                                Param(0).Campo = "UltAptFic"
                                Param(0).Tipo = DbType.Double
                                Param(0).Valor = CodIntFicha
                                ' The item's Tag holds the reading code (UltPonto_), so only that
                                ' reading row is reassigned to CodIntFicha.
                                If Funções.BDActualizar("Leituras", Param, "UltPonto_ = " & ListaItems.Tag) Then FlgActualizar = True
                            End If
                            'Se não tiver uma leitura com um ponto é inserida
                            If FlgActualizar = False Then
                                CodIntLeitura = Funções.CalcularCódigoLeitura()
                                Dim Param(4) As Functions.Param
                                Param(0).Campo = "UltPonto_"
                                Param(0).Tipo = DbType.Double
                                Param(0).Valor = CodIntLeitura
                                Param(1).Campo = "UltAptFic"
                                Param(1).Tipo = DbType.Double
                                Param(1).Valor = CodIntFicha
                                Param(2).Campo = "CodOrdClb"
                                Param(2).Tipo = DbType.String
                                Param(2).Valor = CodOT.Tag
                                Param(3).Campo = "CodObjeto"
                                Param(3).Tipo = DbType.String
                                Param(3).Valor = CodObjecto.Tag
                                Param(4).Campo = "CodPonto_"
                                Param(4).Tipo = DbType.String
                                Param(4).Valor = Regras.Item("CodPonto_")
                                If Funções.BDInserir("Leituras", Param) Then
                                    ' The new item carries the generated reading code in Tag and
                                    ' the "code - description" text that the prefix lookup
                                    ' searches.
                                    Dim Lista As New ListViewItem With {.Tag = CodIntLeitura, .Text = Regras.Item("CodPonto_") & " - " & Regras.Item("DscPonto_")}
                                    Lista.SubItems.Add(If(Not Regras.IsNull("UndPonto_"), Regras.Item("UndPonto_"), ""))
                                    ' Missing reference limits show as zero, and values are
                                    ' formatted with three decimals and group separators of the
                                    ' current culture, for example 1234.5 becoming "1,234.500"
                                    ' under an English culture.
                                    Lista.SubItems.Add(CDbl(If(Not Regras.IsNull("RefMinPto"), Regras.Item("RefMinPto"), 0)).ToString("#,##0.000"))
                                    Lista.SubItems.Add(CDbl(If(Not Regras.IsNull("RefMaxPto"), Regras.Item("RefMaxPto"), 0)).ToString("#,##0.000"))
                                    ' Three blank subitems fill the remaining columns, which start
                                    ' out empty for a new reading.
                                    Lista.SubItems.Add("")
                                    Lista.SubItems.Add("")
                                    Lista.SubItems.Add("")
                                    Lista.ImageIndex = 0
                                    LVPontosLeitura.Items.Add(Lista)
                                End If
                            End If
                        End If
                    Next
                Catch ex As Exception
                    Dim E As New Erro With {.Produto = Principal.Produto}
                    E.CodErro.Text = ex.Message
                    E.ShowDialog()
                End Try
            End If
            DsOT.Clear()
        End Using
        With LVPontosLeitura
            .Sort()
            .EndUpdate()
            If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If
        End With
        ' Column widths are adjusted last, after sorting and selection, so they fit the final
        ' contents.
        Funções.RedimListView(LVPontosLeitura)
    End Sub

End Class
