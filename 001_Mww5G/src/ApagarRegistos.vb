' These methods fill the shared list view LVErro from the first table of the data set DS, which
' must already be loaded, each for a different kind of record: hour and material postings, time
' postings, and warehouse transfers. Each method clears the list and detaches the sorter, then
' builds one item per data row. It then reattaches CSErro, sorts, sets the sort icon, resizes the
' columns through Funções.RedimListView and writes the item count with a loaded caption into
' LBRegistos. Any exception while reading rows is shown in an ObsaRen.Erro dialog instead of being
' raised.
Imports ObsaRen
Imports WindowsControl
Imports ListViewMWW
Imports Mww5G.ExtensionMethods


Partial Public Class ApagarRegisto
  Inherits System.Windows.Forms.Form

#Region " Registos Horas \ Baixas "
  ''' <summary>
  ''' Builds one item per posting row with these columns in order: a document code, a description
  ''' that depends on CodTipReg, the value, the date, the order, the object, the cost centre or
  ''' client, and the account.
  ''' </summary>
  Public Sub CarregarRegistos()
    Dim Itens As New List(Of ListViewItem)
    Dim ListViewItem As ListViewItem
    Dim ObjectoApontamenoExtenso = String.Empty

    ' The sorter is removed so that adding items does not trigger sorting, and BeginUpdate holds
    ' off repainting until EndUpdate further down.
    Me.LVErro.Items.Clear()
    Me.LVErro.ListViewItemSorter = Nothing
    Me.LVErro.BeginUpdate()

    ' With no tables in DS the list stays empty and the count label is cleared.
    If DS.Tables.Count <> 0 Then
      Try
        For Each Rows As DataRow In DS.Tables(0).Rows
          ListViewItem = New ListViewItem
          ' The code falls back from CodDocCst to CodTipMov joined to CodRefere; for example, a
          ' null CodDocCst, CodTipMov "ENT" and CodRefere "123" give "ENT-123", and a null
          ' CodTipMov gives just "123".
          ListViewItem.Text = If(Not Rows.IsNull("CodDocCst"), Rows("CodDocCst").ToString, "")
          If ListViewItem.Text = "" Then
            ListViewItem.Text = If(Not Rows.IsNull("CodTipMov"), Rows("CodTipMov").ToString, "")
            If Not Rows.IsNull("CodRefere") Then
              If ListViewItem.Text <> "" Then
                ListViewItem.Text += "-" & Rows("CodRefere").ToString
              Else
                ListViewItem.Text = Rows("CodRefere").ToString
              End If
            End If
          End If
          ObjectoApontamenoExtenso = ""

          ' The description parts are joined with " - " only when text already exists, so it never
          ' starts with a separator; for example, ObjRegAtu 1234 and CodArtigo "A1" with an empty
          ' DscArtigo and UndArtigo and a null QtdArtigo give "1,234 - A1" in a culture that
          ' groups digits with commas.
          If Not Rows.IsNull("CodTipReg") AndAlso Rows("CodTipReg").ToString.ToUpper = "A" Then
            ObjectoApontamenoExtenso = If(Not Rows.IsNull("ObjRegAtu"), CInt(Rows("ObjRegAtu")).ToString("#,##0"), "")
            If Not Rows.IsNull("CodArtigo") AndAlso Rows("CodArtigo") <> "" Then
              ObjectoApontamenoExtenso &= If(Not String.IsNullOrEmpty(ObjectoApontamenoExtenso), " - ", "") & Rows("CodArtigo").ToString
            End If

            If Not Rows.IsNull("DscArtigo") AndAlso Rows("DscArtigo") <> "" Then
              ObjectoApontamenoExtenso &= If(Not String.IsNullOrEmpty(ObjectoApontamenoExtenso), " - ", "") & Rows("DscArtigo").ToString
            End If

            If Not Rows.IsNull("UndArtigo") AndAlso Rows("UndArtigo") <> "" Then
              ObjectoApontamenoExtenso &= If(Not String.IsNullOrEmpty(ObjectoApontamenoExtenso), " - ", "") & Rows("UndArtigo").ToString
            End If

            If Not Rows.IsNull("QtdArtigo") Then ObjectoApontamenoExtenso &= If(Not String.IsNullOrEmpty(ObjectoApontamenoExtenso), " - ", "") & CDbl(Rows("QtdArtigo")).ToDecimal

            ListViewItem.ImageIndex = 21
            ' A row flagged with FlgArmaze is drawn in grey.
            If Not Rows.IsNull("FlgArmaze") AndAlso CBool(Rows("FlgArmaze")) Then ListViewItem.ForeColor = Color.Gray
          ElseIf Not Rows.IsNull("CodTipReg") AndAlso Rows("CodTipReg").ToString.ToUpper = "F" Then
            ' Type F shows the loaded caption followed by the formatted ObjRegAtu.
            ObjectoApontamenoExtenso = Funções.LoadString("F0582") & " " & If(Not Rows.IsNull("ObjRegAtu"), CInt(Rows("ObjRegAtu")).ToString("#,##0"), "")
            ListViewItem.ImageIndex = 27
          ElseIf Not Rows.IsNull("CodTipReg") AndAlso Rows("CodTipReg").ToString.ToUpper = "H" Then

            ' Type H shows the worker code and name, then the start and end times as two-digit
            ' hours and minutes, with missing minutes shown as 00; for example, no worker,
            ' HorIniMab 8 with null minutes, HorFimMab 17 and MinFimMab 30 give "08:00 - 17:30".
            If Not Rows.IsNull("CodFunCnr") AndAlso Rows("CodFunCnr") <> "" Then
              ObjectoApontamenoExtenso = Rows("CodFunCnr").ToString
              If Not Rows.IsNull("NomFunCnr") AndAlso Rows("NomFunCnr") <> "" Then
                ObjectoApontamenoExtenso &= " - " & Rows("NomFunCnr").ToString
              End If
            End If

            If Not Rows.IsNull("HorIniMab") Then
              If Not Rows.IsNull("MinIniMab") Then
                ObjectoApontamenoExtenso &= If(Not String.IsNullOrEmpty(ObjectoApontamenoExtenso), " - ", "") & CInt(Rows("HorIniMab")).ToString("00") & ":" & CInt(Rows("MinIniMab")).ToString("00")
              Else
                ObjectoApontamenoExtenso &= If(Not String.IsNullOrEmpty(ObjectoApontamenoExtenso), " - ", "") & CInt(Rows("HorIniMab")).ToString("00") & ":00"
              End If
            End If

            If Not Rows.IsNull("HorFimMab") Then
              If Not Rows.IsNull("MinFimMab") Then
                ObjectoApontamenoExtenso &= If(Not String.IsNullOrEmpty(ObjectoApontamenoExtenso), " - ", "") & CInt(Rows("HorFimMab")).ToString("00") & ":" & CInt(Rows("MinFimMab")).ToString("00")
              Else
                ObjectoApontamenoExtenso &= If(Not String.IsNullOrEmpty(ObjectoApontamenoExtenso), " - ", "") & CInt(Rows("HorFimMab")).ToString("00") & ":00"
              End If
            End If

            ListViewItem.ImageIndex = 22
          ElseIf Not Rows.IsNull("CodTipReg") AndAlso Rows("CodTipReg").ToString.ToUpper = "M" Then

            ' Type M builds the same article text as type A but starts from CodArtigo instead of
            ' ObjRegAtu.
            ObjectoApontamenoExtenso = If(Not Rows.IsNull("CodArtigo"), Rows("CodArtigo").ToString, "")

            If Not Rows.IsNull("DscArtigo") AndAlso Rows("DscArtigo") <> "" Then
              ObjectoApontamenoExtenso &= If(Not String.IsNullOrEmpty(ObjectoApontamenoExtenso), " - ", "") & Rows("DscArtigo").ToString
            End If

            If Not Rows.IsNull("UndArtigo") AndAlso Rows("UndArtigo") <> "" Then
              ObjectoApontamenoExtenso &= If(Not String.IsNullOrEmpty(ObjectoApontamenoExtenso), " - ", "") & Rows("UndArtigo").ToString
            End If

            If Not Rows.IsNull("QtdArtigo") Then ObjectoApontamenoExtenso &= If(Not String.IsNullOrEmpty(ObjectoApontamenoExtenso), " - ", "") & CDbl(Rows("QtdArtigo")).ToDecimal

            ListViewItem.ImageIndex = 23
            If Not Rows.IsNull("FlgArmaze") AndAlso CBool(Rows("FlgArmaze")) Then ListViewItem.ForeColor = Color.Gray
          ElseIf (Not Rows.IsNull("CodTipReg") AndAlso Rows("CodTipReg").ToString.ToUpper = "O") Or (Not Rows.IsNull("CodTipReg") AndAlso Rows("CodTipReg").ToString.ToUpper = "U") Then
            ObjectoApontamenoExtenso = If(Not Rows.IsNull("DscAptReg"), Rows("DscAptReg").ToString, "")
            ListViewItem.ImageIndex = 24
          End If

          ListViewItem.SubItems.Add(ObjectoApontamenoExtenso)
          ' The value column uses the local-currency amount only when MoedaLocal is set and
          ' differs from MoedaGlobal; a null amount shows as 0.
          If MoedaLocal <> "" AndAlso MoedaLocal <> MoedaGlobal Then
            ListViewItem.SubItems.Add(CDbl(If(Not Rows.IsNull("ValAptRegLoc"), Rows("ValAptRegLoc"), 0)).ToDecimal)
          Else
            ListViewItem.SubItems.Add(CDbl(If(Not Rows.IsNull("ValAptReg"), Rows("ValAptReg"), 0)).ToDecimal)
          End If
          ListViewItem.SubItems.Add(If(Not Rows.IsNull("DatAptReg"), CDate(Rows("DatAptReg")).ToString(Propriedades.DateFormat), ""))
          ListViewItem.SubItems.Add(If(Not Rows.IsNull("CodOrdClb"), Rows("CodOrdClb"), ""))   'OrdemFabrico
          ListViewItem.SubItems.Add(If(Not Rows.IsNull("CodObjeto"), Rows("CodObjeto"), ""))   'Objeto
          If Not Rows.IsNull("FlgTipEnt") AndAlso Rows("FlgTipEnt").ToString.ToUpper = "I" Then
            ListViewItem.SubItems.Add(If(Not Rows.IsNull("CodCenCst"), Rows("CodCenCst"), "")) 'Centro de Custo
          ElseIf Not Rows.IsNull("FlgTipEnt") AndAlso Rows("FlgTipEnt").ToString.ToUpper = "E" Then 'Cliente
            ListViewItem.SubItems.Add(If(Not Rows.IsNull("CodCliNte"), Rows("CodCliNte"), ""))
          Else
            ListViewItem.SubItems.Add("")
          End If
          ListViewItem.SubItems.Add(If(Not Rows.IsNull("CodConta_"), Rows("CodConta_"), ""))  'Conta
          Itens.Add(ListViewItem)
        Next
        ' Items are added in a single AddRange after the loop, so an exception on any row leaves
        ' the list empty.
        Me.LVErro.Items.AddRange(Itens.ToArray)
      Catch ex As Exception
        Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
        Erro.CodErro.Text = ex.Message
        Erro.ShowDialog()
      End Try
    End If
    ' The sorter is attached again and the sort runs once, and the icon shows CSErro's current
    ' column and direction.
    Me.LVErro.ListViewItemSorter = Me.CSErro
    Me.LVErro.Sort()
    Me.LVErro.SetSortIcon(Me.CSErro.SortColumn, CInt(Me.CSErro.Order))
    Funções.RedimListView(Me.LVErro)
    Me.LVErro.EndUpdate()
    If LVErro.Items.Count <> 0 Then
      Me.LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F0198")
    Else
      Me.LBRegistos.Text = ""
    End If
  End Sub

  ''' <summary>
  ''' Builds one item per time-posting row. The first column comes from CodTipReg: O shows the
  ''' object code with its description from DSObjectos, S shows the system code with its description
  ''' from DSSistemas, and P shows a loaded caption. Date and calculation columns follow.
  ''' </summary>
  Public Sub CarregarTempos()
    Dim LinhasRelação() As DataRow = Nothing
    Dim i As Integer = 0
    Dim CampoGlobal As String = String.Empty
    Dim ListViewItem As ListViewItem

    Me.LVErro.Items.Clear()
    Me.LVErro.ListViewItemSorter = Nothing

    If DS.Tables.Count <> 0 Then
      Try
        ' The lookup sets are loaded before the loop and cleared after it, even when a row fails,
        ' because the clearing sits outside the Try.
        CarregarDSSistemas()
        CarregarDSObjectos()

        For i = 0 To DS.Tables(0).Rows.Count - 1
          With DS.Tables(0).Rows(i)
            ListViewItem = New ListViewItem

            CampoGlobal = ""

            If Not .IsNull("CodTipReg") Then
              If .Item("CodTipReg").ToString.ToUpper = "O" Then
                CampoGlobal = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                If CampoGlobal <> "" Then
                  ' The code is passed through FixString before it goes into the quoted Select
                  ' filter, and only the first matching row supplies the description.
                  LinhasRelação = DSObjectos.Tables(0).Select("CodObjeto = '" & Funções.FixString(CampoGlobal) & "'")
                  If LinhasRelação.Length <> 0 Then
                    If Not LinhasRelação(0).IsNull("DscObjeto") Then CampoGlobal += " - " & LinhasRelação(0).Item("DscObjeto")
                  End If
                End If
              End If

              If .Item("CodTipReg").ToString.ToUpper = "S" Then
                CampoGlobal = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")
                If CampoGlobal <> "" Then
                  LinhasRelação = DSSistemas.Tables(0).Select("CodSistem = '" & Funções.FixString(CampoGlobal) & "'")
                  If LinhasRelação.Length <> 0 Then
                    If Not LinhasRelação(0).IsNull("DscSistem") Then CampoGlobal += " - " & LinhasRelação(0).Item("DscSistem")
                  End If
                End If
              End If

              If .Item("CodTipReg").ToString.ToUpper = "P" Then
                CampoGlobal = Funções.LoadString("F1454")
              End If
            End If

            ListViewItem.Text = CampoGlobal

            If Not .IsNull("DatAptTmp") Then ' Data
              ListViewItem.SubItems.Add(Format(CDate(.Item("DatAptTmp")), Propriedades.DateFormat))
            Else
              ListViewItem.SubItems.Add("")
            End If

            ' "TRQ - TIM" remains when OptAptTmp is null or not 1; when it is 1, CodObjRef "X9"
            ' and FctAptTmp 1.5 give "RF (X9) X 1.50000", and the factor alone gives "1.50000".
            CampoGlobal = "TRQ - TIM"
            If Not .IsNull("OptAptTmp") Then
              If .Item("OptAptTmp") = 1 Then
                CampoGlobal = ""
                If Not .IsNull("CodObjRef") AndAlso .Item("CodObjRef") <> "" Then
                  CampoGlobal = "RF (" & .Item("CodObjRef") & ")"
                End If
                If Not .IsNull("FctAptTmp") Then
                  If CampoGlobal <> "" Then
                    CampoGlobal &= " X " & Format(.Item("FctAptTmp"), "#,##0.00000")
                  Else
                    CampoGlobal = Format(.Item("FctAptTmp"), "#,##0.00000")
                  End If
                End If
              End If
            End If

            ListViewItem.SubItems.Add(CampoGlobal)
            ' Items are added one at a time, so rows loaded before an exception stay in the list.
            Me.LVErro.Items.Add(ListViewItem)
          End With
        Next
      Catch Ex As Exception
        Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
        Erro.CodErro.Text = Ex.Message
        Erro.ShowDialog()
      End Try

      Me.DSObjectos.Clear()
      Me.DSSistemas.Clear()
    End If

    Me.LVErro.ListViewItemSorter = Me.CSErro
    Me.LVErro.Sort()
    Me.LVErro.SetSortIcon(Me.CSErro.SortColumn, CInt(Me.CSErro.Order))
    Funções.RedimListView(Me.LVErro)
    If LVErro.Items.Count <> 0 Then
      Me.LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F1451")
    Else
      Me.LBRegistos.Text = ""
    End If
  End Sub
#End Region

#Region " Transferencias Armazem "
  ''' <summary>
  ''' Builds one item per warehouse transfer showing the transfer code, date and time, the
  ''' warehouse, the worker and the description, greyed when the row is flagged in FlgCnsLid.
  ''' </summary>
  Public Sub CarregarTransferenciasArmazem()
    Dim i As Integer = 0
    Dim Campo As String = String.Empty
    Dim ListViewItem As ListViewItem
    Dim FromZone As DateTime

    Me.LVErro.Items.Clear()
    Me.LVErro.ListViewItemSorter = Nothing

    If DS.Tables.Count <> 0 Then
      Try
        For i = 0 To DS.Tables(0).Rows.Count - 1
          With DS.Tables(0).Rows(i)
            ListViewItem = New ListViewItem
            ' The Tag keeps UltTrfcia for each item, or -1 when it is null.
            ListViewItem.Tag = If(Not .IsNull("UltTrfcia"), .Item("UltTrfcia"), -1)
            Campo = ""
            ' CodTrfcia is used when present; otherwise CodTipMov is joined to DocTrfcia, so "TR"
            ' and 45 give "TR - 45", and an empty CodTipMov hides the document number.
            If Not .IsNull("CodTrfcia") AndAlso .Item("CodTrfcia") <> "" Then Campo = .Item("CodTrfcia")

            If String.IsNullOrEmpty(Campo) Then
              Campo = If(Not .IsNull("CodTipMov"), .Item("CodTipMov"), "")
              If Campo <> "" Then If Not .IsNull("DocTrfcia") Then Campo += " - " & .Item("DocTrfcia")
            End If

            ListViewItem.Text = Campo

            If Not .IsNull("DatTrfcia") Then
              ' The transfer date is shown in the configured date format followed by the hours and
              ' minutes.
              FromZone = .Item("DatTrfcia")
              ListViewItem.SubItems.Add(FromZone.ToString(Propriedades.DateFormat & " HH:mm"))
            Else
              ListViewItem.SubItems.Add("")
            End If

            Campo = ""
            ' The warehouse description is appended only when a warehouse code exists, and the
            ' worker name below follows the same rule.
            If Not .IsNull("CodArz02_") AndAlso .Item("CodArz02_") <> "" Then
              Campo = .Item("CodArz02_")
              If Campo <> "" AndAlso Not .IsNull("DscArmaze") Then Campo += " - " & .Item("DscArmaze")
            End If

            ListViewItem.SubItems.Add(Campo)

            Campo = ""
            If Not .IsNull("CodFunCnr") AndAlso .Item("CodFunCnr") <> "" Then
              Campo = .Item("CodFunCnr")
              If Campo <> "" AndAlso Not .IsNull("NomFunCnr") Then Campo += " - " & .Item("NomFunCnr")
            End If

            ListViewItem.SubItems.Add(Campo)

            If Not .IsNull("DscTrfcia") Then
              ListViewItem.SubItems.Add(.Item("DscTrfcia"))
            Else
              ListViewItem.SubItems.Add("")
            End If

            ' Both the colour and the image are set in each branch, so every item gets an explicit
            ' look: FlgCnsLid rows are grey with image 30, and the rest use ControlText with image
            ' 23.
            If Not .IsNull("FlgCnsLid") AndAlso CBool(.Item("FlgCnsLid")) Then
              ListViewItem.ForeColor = Color.Gray
              ListViewItem.ImageIndex = 30
            Else
              ListViewItem.ForeColor = SystemColors.ControlText
              ListViewItem.ImageIndex = 23
            End If

            Me.LVErro.Items.Add(ListViewItem)
          End With
        Next
      Catch ex As Exception
        Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
        Erro.CodErro.Text = ex.Message
        Erro.ShowDialog()
      End Try
    End If

    ' The finishing steps match the other loaders, but the count caption is F2039.
    With LVErro
      .ListViewItemSorter = Me.CSErro
      .Sort()
      .SetSortIcon(Me.CSErro.SortColumn, CInt(Me.CSErro.Order))
      Funções.RedimListView(LVErro)
      If .Items.Count <> 0 Then
        Me.LBRegistos.Text = .Items.Count & " " & Funções.LoadString("F2039")
      Else
        Me.LBRegistos.Text = ""
      End If
    End With
  End Sub
#End Region

End Class
