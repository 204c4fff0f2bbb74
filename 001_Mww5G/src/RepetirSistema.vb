' Copies one system and every system whose code starts with its code plus "." to a new code that
' the user types under a node chosen in TVSistema. The form's Tag selects which tree receives the
' copied nodes: either Principal.SelSistemas or Principal.SelSistIndicador. Load fills TVSistema,
' and AfterSelect prefills CodSistema with the chosen node's code and a dot. The three CodSistema
' key and focus handlers keep that prefix from being edited. OK checks access, then runs
' RepetirSistemas, which calls ValidarDados before inserting any rows into Sistemas and
' SistemasFunc. It also mirrors each new row as a node in the destination tree.
Imports ObsaRen

Public Class RepetirSistema

#Region " Variáveis Locais "

  ''' <summary>
  ''' These helper objects, except DscParam, are created with Principal.Produto, so the form reads
  ''' Principal as soon as it is constructed.
  ''' </summary>
  Private ReadOnly DscParam As New DscParametros
  Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
  Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
  Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}

  ''' <summary>
  ''' This field holds 2 until Load replaces it with Propriedades.Idioma. ValidarDados uses it to
  ''' choose the description column for its length message.
  ''' </summary>
  Private Idioma As Integer = 2

#End Region


#Region " Construtor da Classe RepetirSistema "

  Public Sub New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Images are added in order with keys "0" to "27", so each key equals its list index. The tree
    ' handlers use indexes 5 to 8 for closed or open folders, each with an unavailable variant,
    ' and new nodes use 5.
    With ImageList

      ' TreeView : Sistema do cliente
      .Images.Add("0", My.Resources.OrgFuncional)
      .Images.Add("1", My.Resources.TipTrabalho)
      .Images.Add("2", My.Resources.NormaMat)
      .Images.Add("3", My.Resources.TipDocumento)
      .Images.Add("4", My.Resources.Rubricas)
      .Images.Add("5", My.Resources.PastaFechada)
      .Images.Add("6", My.Resources.PastaFechadaIndisp)
      .Images.Add("7", My.Resources.PastaAberta)
      .Images.Add("8", My.Resources.PastaAbertaIndisp)
      .Images.Add("9", My.Resources.Objecto)
      .Images.Add("10", My.Resources.ObjectoIndisp)
      .Images.Add("11", My.Resources.ObjectoInactivo)
      .Images.Add("12", My.Resources.OTVerde)
      .Images.Add("13", My.Resources.OTAmarela)
      .Images.Add("14", My.Resources.OTVermelha)
      .Images.Add("15", My.Resources.OTEmCurso)
      .Images.Add("16", My.Resources.OTTerminada)
      .Images.Add("17", My.Resources.Custo)
      .Images.Add("18", My.Resources.CustoVerde)
      .Images.Add("19", My.Resources.CustoAmarelo)
      .Images.Add("20", My.Resources.CustoVermelho)
      .Images.Add("21", My.Resources.RegAbast)
      .Images.Add("22", My.Resources.RegMaoObra)
      .Images.Add("23", My.Resources.RegArtigo)
      .Images.Add("24", My.Resources.RegOutro)
      .Images.Add("25", My.Resources.Organograma)
      .Images.Add("26", My.Resources.CenCusto)
      .Images.Add("27", My.Resources.PastaFechadaIndisp)

    End With

  End Sub

#End Region

#Region " Load do Form "

  ''' <summary>
  ''' The labels, the buttons and the title are all read through LoadString, so their text depends
  ''' on the current language resources.
  ''' </summary>
  Private Sub RepetirSistema_Load(sender As Object, e As System.EventArgs) Handles Me.Load

    ' Idioma
    Idioma = Propriedades.Idioma

    With Funções

      ' Título
      Me.Text = .LoadString("F2265")

      ' Label's
      LBSistemaOrigem.Text = .LoadString("F0528") & ":"
      LBTVSistema.Text = .LoadString("F2264") & ":"
      LBCodSistema.Text = .LoadString("F2266") & ":"

      ' Botões
      OK.Text = .LoadString("F0075")
      Cancelar.Text = .LoadString("F0076")

    End With

    ' A user whose NroSistemas is 0 gets the unrestricted system tree, and any other user gets the
    ' overload that takes the user.
    If Principal.Utilizador.NroSistemas = 0 Then
      Funções.CarregarSistemas(Me.TVSistema, False)
    Else
      Funções.CarregarSistemas(Me.TVSistema, Principal.Utilizador, False)
    End If

    ' This line expects CarregarSistemas to have added at least one root node, because indexing
    ' Nodes(0) of an empty tree throws.
    Me.TVSistema.Nodes(0).Expand()

    Me.TVSistema.Select()

    Me.TVSistema.Focus()

  End Sub

#End Region

#Region " Botão Cancelar "

  Private Sub Cancelar_Click(sender As System.Object, e As System.EventArgs) Handles Cancelar.Click

    ' Cancelar
    DialogResult = DialogResult.Cancel

  End Sub

#End Region

#Region " Máscara de Entrada do CodSistema "

  ''' <summary>
  ''' The protected prefix is the selected node's code plus its dot. For a Tag of "A.1" the box
  ''' reads "A.1." and Mask is 4, so focus moves a caret at position 0 to 4. A node with an empty
  ''' Tag leaves Mask at 0, which protects nothing.
  ''' </summary>
  Private Sub CodSistema_GotFocus(sender As Object, e As System.EventArgs) Handles CodSistema.GotFocus

    Dim Mask As Integer = 0

    If Me.TVSistema.SelectedNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(Me.TVSistema.SelectedNode.Tag) Then
      Mask = Me.TVSistema.SelectedNode.Tag.ToString.Length + 1
    End If

    If Me.CodSistema.SelectionStart < Mask Then
      Me.CodSistema.SelectionStart = Mask
    End If

  End Sub

  ''' <summary>
  ''' Delete is swallowed when the caret sits inside the prefix. Keys typed after the prefix pass
  ''' through, so only the user's own suffix can be deleted.
  ''' </summary>
  Private Sub CodSistema_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CodSistema.KeyDown

    Dim Mask As Integer = 0

    If Me.TVSistema.SelectedNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(Me.TVSistema.SelectedNode.Tag) Then
      Mask = Me.TVSistema.SelectedNode.Tag.ToString.Length + 1
    End If

    If Me.CodSistema.SelectionStart < Mask Then
      If e.KeyCode = Keys.Delete Then
        e.Handled = True
      End If
    End If

  End Sub

  ''' <summary>
  ''' KeyPress blocks the two ways to damage the prefix that KeyDown misses. Backspace at exactly
  ''' the mask position would remove the dot, and any character typed at a position before the mask
  ''' would be inserted into the code.
  ''' </summary>
  Private Sub CodSistema_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles CodSistema.KeyPress

    Dim Mask As Integer = 0

    If Me.TVSistema.SelectedNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(Me.TVSistema.SelectedNode.Tag) Then
      Mask = Me.TVSistema.SelectedNode.Tag.ToString.Length + 1
    End If

    ' This is a non-short-circuit And, so both sides are always evaluated. The backspace test only
    ' matters when the caret sits at the mask.
    If Me.CodSistema.SelectionStart = Mask And e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Back) Then
      e.KeyChar = ""
    ElseIf Me.CodSistema.SelectionStart < Mask Then
      e.KeyChar = ""
    End If

  End Sub

#End Region

#Region " Botão OK "

  Private Sub OK_Click(sender As System.Object, e As System.EventArgs) Handles OK.Click

    ' The copy runs only after VerificarAcesso allows "WIZ101" for the current user. The dialog
    ' result is set to OK only when RepetirSistemas reports success, so a failure leaves the form
    ' open.
    If Funções.VerificarAcesso(Principal.Utilizador, "WIZ101", True) Then

      If Me.RepetirSistemas Then
        DialogResult = DialogResult.OK
      End If

    End If

  End Sub

#End Region

#Region " Desenhar Linha no Label SistemaOrigem "

  Private Sub SistemaOrigem_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles SistemaOrigem.Paint

    ' Width and height are reduced by 1 so that the right and bottom edges of the border fall
    ' inside the control. The sender is read late-bound.
    Dim Rectangle As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
    e.Graphics.DrawRectangle(System.Drawing.Pens.CadetBlue, Rectangle)

  End Sub

#End Region

#Region " TreeView Paramentro Sistema "

  Private Sub TVSistema_AfterCollapse(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TVSistema.AfterCollapse

    ' Root nodes keep their own image. Other nodes switch to the closed folder icon, index 5, or
    ' its unavailable form, index 6, depending on VerificarIndisponibilidadeSistema for the node's
    ' code.
    If e.Node.Level <> 0 Then

      If Funções.VerificarIndisponibilidadeSistema(e.Node.Tag) Then
        e.Node.ImageIndex = 6
        e.Node.SelectedImageIndex = 6
      Else
        e.Node.ImageIndex = 5
        e.Node.SelectedImageIndex = 5
      End If

    End If

  End Sub

  Private Sub TVSistema_AfterExpand(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TVSistema.AfterExpand

    ' This mirrors AfterCollapse with the open folder icons, indexes 7 and 8. The icon is set
    ' before the node is passed to ExpandirSistema.
    If e.Node.Level <> 0 Then

      If Funções.VerificarIndisponibilidadeSistema(e.Node.Tag) Then
        e.Node.ImageIndex = 8
        e.Node.SelectedImageIndex = 8
      Else
        e.Node.ImageIndex = 7
        e.Node.SelectedImageIndex = 7
      End If

      Funções.ExpandirSistema(e.Node, False)

    End If

  End Sub

  Private Sub TVSistema_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TVSistema.AfterSelect

    ' The text is cleared first so that a node without a code leaves CodSistema empty instead of
    ' keeping the previous prefix.
    Me.CodSistema.Text = ""

    If Me.TVSistema.SelectedNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(e.Node.Tag) Then

      Me.CodSistema.Text = e.Node.Tag & "."

    End If

  End Sub

#End Region

#Region " Repetir Sistemas "

  ''' <summary>
  ''' This returns False when validation fails or an exception occurs inside the copy; otherwise it
  ''' returns True. A source query that finds no rows also returns True.
  ''' </summary>
  Public Function RepetirSistemas() As Boolean

    Dim Sql As String = String.Empty
    Dim Param() As Functions.Param
    Dim Param2() As Functions.Param
    Dim Sistema As New Parametros.Sistema
    Dim Origem As New List(Of String)
    Dim Arvore As New TreeNode
    Dim Raiz As String = String.Empty
    Dim Falhou As Boolean = False

    If ValidarDados() Then

      ' OK is disabled and the wait cursor shown for the whole copy, and both are restored near
      ' the end of this branch.
      OK.Enabled = False

      Me.Cursor = Cursors.WaitCursor

      ' Param has 26 fixed slots, in the same order as the SELECT columns, and each DataRow
      ' refills them. Only FlgActivo keeps a constant value.
      ReDim Param(25)

      Param(0).Campo = "CodGraGrp" : Param(0).Tipo = DbType.String
      Param(1).Campo = "CodSistem" : Param(1).Tipo = DbType.String
      Param(2).Campo = "DscSistem" : Param(2).Tipo = DbType.String
      Param(3).Campo = "DscSistemBA" : Param(3).Tipo = DbType.String
      Param(4).Campo = "DscSistemBR" : Param(4).Tipo = DbType.String
      Param(5).Campo = "DscSistemCN" : Param(5).Tipo = DbType.String
      Param(6).Campo = "DscSistemCZ" : Param(6).Tipo = DbType.String
      Param(7).Campo = "DscSistemDE" : Param(7).Tipo = DbType.String
      Param(8).Campo = "DscSistemEN" : Param(8).Tipo = DbType.String
      Param(9).Campo = "DscSistemES" : Param(9).Tipo = DbType.String
      Param(10).Campo = "DscSistemFR" : Param(10).Tipo = DbType.String
      Param(11).Campo = "DscSistemHR" : Param(11).Tipo = DbType.String
      Param(12).Campo = "DscSistemHU" : Param(12).Tipo = DbType.String
      Param(13).Campo = "DscSistemIT" : Param(13).Tipo = DbType.String
      Param(14).Campo = "DscSistemNL" : Param(14).Tipo = DbType.String
      Param(15).Campo = "DscSistemNO" : Param(15).Tipo = DbType.String
      Param(16).Campo = "DscSistemPL" : Param(16).Tipo = DbType.String
      Param(17).Campo = "DscSistemRO" : Param(17).Tipo = DbType.String
      Param(18).Campo = "DscSistemRU" : Param(18).Tipo = DbType.String
      Param(19).Campo = "DscSistemSA" : Param(19).Tipo = DbType.String
      Param(20).Campo = "DscSistemSR" : Param(20).Tipo = DbType.String
      Param(21).Campo = "DscSistemTH" : Param(21).Tipo = DbType.String
      Param(22).Campo = "DscSistemVN" : Param(22).Tipo = DbType.String
      Param(23).Campo = "FlgIndTrq" : Param(23).Tipo = DbType.Boolean
      Param(24).Campo = "FlgIndTfc" : Param(24).Tipo = DbType.Boolean
      ' Every copied system is inserted as active, whatever state the source rows had.
      Param(25).Campo = "FlgActivo" : Param(25).Tipo = DbType.Boolean : Param(25).Valor = True

      Sql = "SELECT CodGraGrp, CodSistem, DscSistem, DscSistemBA, DscSistemBR, DscSistemCN, DscSistemCZ, DscSistemDE, DscSistemEN, DscSistemES, DscSistemFR, DscSistemHR, DscSistemHU, DscSistemIT, DscSistemNL, DscSistemNO, DscSistemPL, DscSistemRO, DscSistemRU, DscSistemSA, DscSistemSR, DscSistemTH, DscSistemVN, FlgIndTrq, FlgIndTfc "
      ' The LIKE pattern comes from the source code plus ".", run through ValidarTextoPesquisa, so
      ' the result holds the source itself and its descendants.
      Sql &= "FROM Sistemas WHERE CodSistem = '" & Funções.FixString(Me.SistemaOrigem.Tag) & "' OR CodSistem LIKE '" & Funções.FixString(Funções.ValidarTextoPesquisa(Me.SistemaOrigem.Tag & ".")) & "' "
      ' Ordering by code puts the source row first, because it is a prefix of every other returned
      ' code. Each parent also comes before its children. Later steps rely on both facts: row 0
      ' sets Raiz, and inserted parents can be loaded before their children.
      Sql &= "ORDER BY CodSistem"

      Using DsSistema As DataSet = Funções.BDSelect(Sql)

        If DsSistema.Tables.Count <> 0 Then

          If DsSistema.Tables(0).Rows.Count <> 0 Then

            Try

              ' The destination tree must already contain the node chosen here. When it is the
              ' root, the destination root is used directly; otherwise the missing ancestors are
              ' built.
              If TVSistema.SelectedNode.Level = 0 Then

                If Me.Tag = "RepetirSistema" Then
                  Arvore = Principal.SelSistemas.TVParam.Nodes(0)
                ElseIf Me.Tag = "RepetirSistemaIndicador" Then
                  Arvore = Principal.SelSistIndicador.TVParam.Nodes(0)
                End If

              Else

                ' This climbs from the selected system through each CodSistemaPai, where
                ' CarregarSistema refreshes Sistema on each pass. For "B.2" with parent "B" it
                ' collects ["B.2", "B"], which becomes ["B", "B.2"] after Reverse.
                Origem.Clear()
                Sistema.CodSistema = TVSistema.SelectedNode.Tag
                Parametros.CarregarSistema(Sistema)
                Origem.Add(Sistema.CodSistema)

                While Not String.IsNullOrEmpty(Sistema.CodSistemaPai)
                  Sistema.CodSistema = Sistema.CodSistemaPai
                  Parametros.CarregarSistema(Sistema)
                  Origem.Add(Sistema.CodSistema)
                End While

                Origem.Reverse()

                If Me.Tag = "RepetirSistema" Then

                  Arvore = Principal.SelSistemas.TVParam.Nodes(0)

                ElseIf Me.Tag = "RepetirSistemaIndicador" Then

                  Arvore = Principal.SelSistIndicador.TVParam.Nodes(0)

                End If

                ' Each code is matched against the children of the current node by Tag. A match is
                ' reused, and a miss adds a closed-folder node built from CarregarSistema. Arvore
                ' ends on the node for the selected system.
                For Each C As String In Origem

                  If Arvore.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X As TreeNode) X.Tag = C) IsNot Nothing Then

                    Arvore = Arvore.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X As TreeNode) X.Tag = C)

                  Else

                    Sistema.CodSistema = C
                    Parametros.CarregarSistema(Sistema)

                    Dim Filho As New TreeNode With {.Tag = Sistema.CodSistema, .Text = Sistema.Texto, .ImageIndex = 5, .SelectedImageIndex = 5}

                    Arvore.Nodes.Add(Filho)

                    Arvore = Arvore.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X As TreeNode) X.Tag = Filho.Tag)

                  End If

                Next

              End If

              ' After sorting, the destination tree selects the target node. That selection is
              ' read back in the loop below as the anchor for every copied row.
              If Me.Tag = "RepetirSistema" Then
                Principal.SelSistemas.TVParam.Sort()
                Principal.SelSistemas.TVParam.SelectedNode = Arvore
                Principal.SelSistemas.TVParam.SelectedNode.EnsureVisible()
              ElseIf Me.Tag = "RepetirSistemaIndicador" Then
                Principal.SelSistIndicador.TVParam.Sort()
                Principal.SelSistIndicador.TVParam.SelectedNode = Arvore
                Principal.SelSistIndicador.TVParam.SelectedNode.EnsureVisible()
              End If

              For Each DrSistema As DataRow In DsSistema.Tables(0).Rows

                Param(0).Valor = ""

                ' CodGraGrp is rebuilt as the new parent code. Row 0 (the source) gets everything
                ' before the last dot of CodSistema: "B.2.X" gives "B.2". Other rows replace the
                ' Raiz prefix, so with Raiz "A.1", "A.1.3" becomes "B.2.X.3".
                If Not DrSistema.IsNull("CodGraGrp") AndAlso DrSistema("CodGraGrp") <> "" Then
                  If DsSistema.Tables(0).Rows.IndexOf(DrSistema) = 0 Then
                    If CodSistema.Text.LastIndexOf(".") <> -1 Then
                      Param(0).Valor = CodSistema.Text.Substring(0, CodSistema.Text.LastIndexOf(".")).Trim
                    End If
                  Else
                    Param(0).Valor = DrSistema("CodGraGrp").ToString.Remove(0, Raiz.Length).Insert(0, CodSistema.Text.Trim)
                  End If
                Else
                  ' A row without a parent code also takes the part of CodSistema before its last
                  ' dot. A typed code without a dot leaves the parent empty.
                  If CodSistema.Text.LastIndexOf(".") <> -1 Then
                    Param(0).Valor = CodSistema.Text.Substring(0, CodSistema.Text.LastIndexOf(".")).Trim
                  End If
                End If

                Param(1).Valor = ""

                ' Raiz is set only while handling row 0, after row 0's parent has been computed,
                ' so later rows strip its length. For example, "A.1.3.5" becomes "B.2.X.3.5" when
                ' the new code is "B.2.X".
                If Not DrSistema.IsNull("CodSistem") AndAlso DrSistema("CodSistem") <> "" Then
                  If DsSistema.Tables(0).Rows.IndexOf(DrSistema) = 0 Then
                    Raiz = DrSistema("CodSistem")
                    Param(1).Valor = CodSistema.Text.Trim
                  Else
                    Param(1).Valor = DrSistema("CodSistem").ToString.Remove(0, Raiz.Length).Insert(0, CodSistema.Text.Trim)
                  End If
                End If

                ' The descriptions in every language are copied unchanged. Null text columns
                ' become "" and null flags become False.
                Param(2).Valor = If(Not DrSistema.IsNull("DscSistem"), DrSistema("DscSistem"), "")
                Param(3).Valor = If(Not DrSistema.IsNull("DscSistemBA"), DrSistema("DscSistemBA"), "")
                Param(4).Valor = If(Not DrSistema.IsNull("DscSistemBR"), DrSistema("DscSistemBR"), "")
                Param(5).Valor = If(Not DrSistema.IsNull("DscSistemCN"), DrSistema("DscSistemCN"), "")
                Param(6).Valor = If(Not DrSistema.IsNull("DscSistemCZ"), DrSistema("DscSistemCZ"), "")
                Param(7).Valor = If(Not DrSistema.IsNull("DscSistemDE"), DrSistema("DscSistemDE"), "")
                Param(8).Valor = If(Not DrSistema.IsNull("DscSistemEN"), DrSistema("DscSistemEN"), "")
                Param(9).Valor = If(Not DrSistema.IsNull("DscSistemES"), DrSistema("DscSistemES"), "")
                Param(10).Valor = If(Not DrSistema.IsNull("DscSistemFR"), DrSistema("DscSistemFR"), "")
                Param(11).Valor = If(Not DrSistema.IsNull("DscSistemHR"), DrSistema("DscSistemHR"), "")
                Param(12).Valor = If(Not DrSistema.IsNull("DscSistemHU"), DrSistema("DscSistemHU"), "")
                Param(13).Valor = If(Not DrSistema.IsNull("DscSistemIT"), DrSistema("DscSistemIT"), "")
                Param(14).Valor = If(Not DrSistema.IsNull("DscSistemNL"), DrSistema("DscSistemNL"), "")
                Param(15).Valor = If(Not DrSistema.IsNull("DscSistemNO"), DrSistema("DscSistemNO"), "")
                Param(16).Valor = If(Not DrSistema.IsNull("DscSistemPL"), DrSistema("DscSistemPL"), "")
                Param(17).Valor = If(Not DrSistema.IsNull("DscSistemRO"), DrSistema("DscSistemRO"), "")
                Param(18).Valor = If(Not DrSistema.IsNull("DscSistemRU"), DrSistema("DscSistemRU"), "")
                Param(19).Valor = If(Not DrSistema.IsNull("DscSistemSA"), DrSistema("DscSistemSA"), "")
                Param(20).Valor = If(Not DrSistema.IsNull("DscSistemSR"), DrSistema("DscSistemSR"), "")
                Param(21).Valor = If(Not DrSistema.IsNull("DscSistemTH"), DrSistema("DscSistemTH"), "")
                Param(22).Valor = If(Not DrSistema.IsNull("DscSistemVN"), DrSistema("DscSistemVN"), "")
                Param(23).Valor = If(Not DrSistema.IsNull("FlgIndTrq"), DrSistema("FlgIndTrq"), False)
                Param(24).Valor = If(Not DrSistema.IsNull("FlgIndTfc"), DrSistema("FlgIndTfc"), False)

                ' Function links are copied only for rows whose insert into Sistemas succeeded. A
                ' failed insert skips that row's links and its tree node without setting Falhou.
                If Funções.BDInserir("Sistemas", Param, Principal.Utilizador) Then

                  ReDim Param2(2)

                  Param2(0).Campo = "CodFunCnr" : Param2(0).Tipo = DbType.String
                  Param2(1).Campo = "CodSistem" : Param2(1).Tipo = DbType.String
                  ' Each copied link is stored inactive, unlike the system row itself.
                  Param2(2).Campo = "FlgActivo" : Param2(2).Tipo = DbType.Boolean : Param2(2).Valor = False

                  ' Links are read from the old code in DrSistema and written under the new code
                  ' held in Param(1).Valor.
                  Sql = "SELECT CodFunCnr FROM SistemasFunc WHERE CodSistem = '" & Funções.FixString(DrSistema("CodSistem").ToString) & "'"

                  Using DsSistFunc As DataSet = Funções.BDSelect(Sql)

                    If DsSistFunc.Tables.Count <> 0 Then

                      For Each DrSistFunc As DataRow In DsSistFunc.Tables(0).Rows

                        If Not DrSistFunc.IsNull("CodFunCnr") AndAlso DrSistFunc("CodFunCnr") <> "" Then

                          Param2(0).Valor = DrSistFunc("CodFunCnr")
                          Param2(1).Valor = Param(1).Valor
                          Param2(2).Valor = False

                          Funções.BDInserir("SistemasFunc", Param2)

                        End If

                      Next

                    End If

                    DsSistFunc.Clear()

                  End Using

                  ' The walk starts again from the selected destination node for every row, not
                  ' from the node added for the previous row.
                  If Me.Tag = "RepetirSistema" Then
                    Arvore = Principal.SelSistemas.TVParam.SelectedNode
                  ElseIf Me.Tag = "RepetirSistemaIndicador" Then
                    Arvore = Principal.SelSistIndicador.TVParam.SelectedNode
                  End If

                  ' This walk climbs from the new code through the parents loaded from Sistemas
                  ' until it reaches the selected node's Tag. With anchor "B.2", row "B.2.X.3"
                  ' collects ["B.2.X.3", "B.2.X"]. It relies on the earlier rows already being
                  ' inserted, which the ORDER BY guarantees.
                  Origem.Clear()
                  Origem.Add(Param(1).Valor)
                  Sistema.CodSistemaPai = Param(0).Valor
                  Sistema.CodSistema = Param(1).Valor

                  While Sistema.CodSistemaPai <> Arvore.Tag
                    Sistema.CodSistema = Sistema.CodSistemaPai
                    Parametros.CarregarSistema(Sistema)
                    Origem.Add(Sistema.CodSistema)
                  End While

                  Origem.Reverse()

                  ' The same find-or-add descent as above reuses the nodes created for earlier
                  ' rows. Row "B.2.X.3" therefore finds "B.2.X" and only adds itself.
                  For Each C As String In Origem

                    If Arvore.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X As TreeNode) X.Tag = C) IsNot Nothing Then

                      Arvore = Arvore.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X As TreeNode) X.Tag = C)

                    Else

                      Sistema.CodSistema = C
                      Parametros.CarregarSistema(Sistema)

                      Dim Filho As New TreeNode With {.Tag = Sistema.CodSistema, .Text = Sistema.Texto, .ImageIndex = 5, .SelectedImageIndex = 5}

                      Arvore.Nodes.Add(Filho)

                      Arvore = Arvore.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(X As TreeNode) X.Tag = Filho.Tag)

                    End If

                  Next

                End If

              Next

              ' Expanding the target node in the destination tree shows the copied branch once all
              ' rows are processed.
              If Me.Tag = "RepetirSistema" Then
                Principal.SelSistemas.TVParam.SelectedNode.Expand()
              ElseIf Me.Tag = "RepetirSistemaIndicador" Then
                Principal.SelSistIndicador.TVParam.SelectedNode.Expand()
              End If

            Catch ex As Exception

              ' The exception's message is shown, and Falhou makes the function return False.
              ' Nothing here removes the rows that were inserted before the exception.
              Falhou = True
              MsgBox(ex.Message, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

            End Try

          End If

        End If

        DsSistema.Clear()

      End Using

      Origem.Clear()

      OK.Enabled = True

      Me.Cursor = Cursors.Default

      ' True is returned when validation passed and the copy raised no error, so the dialog then
      ' closes with OK.
      RepetirSistemas = Not Falhou

    Else

      RepetirSistemas = False

    End If

  End Function

#End Region

#Region " Validar Dados "

  Public Function ValidarDados() As Boolean

    Dim Sql As String = String.Empty
    Dim CodSistem As String = String.Empty

    ' The checks run in order, and the first one that fails shows its message, moves focus and
    ' returns False. No database query is made until the tree-based checks pass.
    If Me.TVSistema.SelectedNode Is Nothing Then

      ' Sistema: Deve seleccionar um Sistema no qual pretende repetir o Sistema de Origem.
      MsgBox(Funções.LoadString("F2267"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
      Me.TVSistema.Focus()
      ValidarDados = False

    ElseIf Me.TVSistema.SelectedNode.ForeColor = Color.Gray Then

      ' Sistema: Não pode adicionar um Sistema a um Sistema Indisponível.
      MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
      Me.TVSistema.Focus()
      ValidarDados = False

    Else

      ' Only the direct children of the selected node are checked for the gray colour that marks
      ' unavailability; deeper levels are not examined.
      For Each N As TreeNode In Me.TVSistema.SelectedNode.Nodes

        If N.ForeColor = Color.Gray Then
          MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
          Me.TVSistema.Focus()
          ValidarDados = False
          Exit Function
        End If

      Next

      ' A code starting with the source code and a dot would place the copy inside the source
      ' branch, which the source query would then also match.
      If Me.CodSistema.Text.StartsWith(Me.SistemaOrigem.Tag & ".") Then

        ' Sistema: Não pode repetir o Sistema da Origem para um Sistema de menor nível.
        MsgBox(Funções.LoadString("F2269"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
        Me.TVSistema.Focus()
        ValidarDados = False

      ElseIf String.IsNullOrEmpty(Me.TVSistema.SelectedNode.Tag) AndAlso Me.TVSistema.SelectedNode.Tag = CodSistema.Text.Trim OrElse Not String.IsNullOrEmpty(Me.TVSistema.SelectedNode.Tag) AndAlso Me.TVSistema.SelectedNode.Tag.ToString & "." = Me.CodSistema.Text.Trim Then

        ' Sistema: O Código do novo Sistema não pode ser igual ao do Sistema seleccionado.
        MsgBox(Funções.LoadString("F2268"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        ' This is reached when nothing was typed after the prefix. For a root node with an empty
        ' Tag, it is reached when the text equals that Tag.
        Me.CodSistema.Focus()
        ValidarDados = False

      Else

        ' The part before the last dot names the parent and must already exist in Sistemas.
        ' "B.2.X" requires "B.2", and a code without a dot skips this check.
        If Me.CodSistema.Text.LastIndexOf(".") <> -1 Then

          Sql = "SELECT CodSistem FROM Sistemas WHERE CodSistem = '" & Funções.FixString(Me.CodSistema.Text.Substring(0, Me.CodSistema.Text.LastIndexOf(".")).Trim) & "'"

          Using DsSist As DataSet = Funções.BDSelect(Sql)

            If DsSist.Tables.Count <> 0 Then

              If DsSist.Tables(0).Rows.Count = 0 Then

                MsgBox(Funções.LoadString("F2504") & Me.CodSistema.Text.Substring(0, Me.CodSistema.Text.LastIndexOf(".")).Trim & Funções.LoadString("F2505"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Me.CodSistema.Focus()
                DsSist.Clear()
                ValidarDados = False

                Exit Function

              End If

            End If

            DsSist.Clear()

          End Using

        End If

        ' The new code itself must not exist yet, or the first insert would duplicate it.
        Sql = "SELECT CodSistem FROM Sistemas WHERE CodSistem = '" & Funções.FixString(Me.CodSistema.Text.Trim) & "'"

        Using DsSist As DataSet = Funções.BDSelect(Sql)

          If DsSist.Tables.Count <> 0 Then

            If DsSist.Tables(0).Rows.Count <> 0 Then

              MsgBox(Funções.LoadString("F0541"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
              Me.CodSistema.Focus()
              DsSist.Clear()
              ValidarDados = False

              Exit Function

            End If

          End If

          DsSist.Clear()

        End Using

        ' The query repeats the source-and-descendants selection, adding only the description
        ' column for the current language, which is needed for the error text.
        Sql = "SELECT CodSistem, " & DscParam.DscSistema(Idioma) & " FROM Sistemas WHERE CodSistem = '" & Funções.FixString(Me.SistemaOrigem.Tag) & "' OR CodSistem LIKE '" & Funções.FixString(Funções.ValidarTextoPesquisa(Me.SistemaOrigem.Tag & ".")) & "' ORDER BY CodSistem"

        Using DsSistema As DataSet = Funções.BDSelect(Sql)

          If DsSistema.Tables.Count <> 0 Then

            Try

              For Each DrSistema As DataRow In DsSistema.Tables(0).Rows

                CodSistem = ""

                If Not DrSistema.IsNull("CodSistem") AndAlso DrSistema("CodSistem") <> "" Then

                  ' This rewrites each code exactly as RepetirSistemas will, by swapping the
                  ' source prefix for the new code. Source "A.1" and new code "B.2.X" turn
                  ' "A.1.3.5" into "B.2.X.3.5", which has 9 characters.
                  CodSistem = DrSistema("CodSistem").ToString.Remove(0, Me.SistemaOrigem.Tag.ToString.Length).Insert(0, Me.CodSistema.Text.Trim)

                  ' Any rewritten code over 50 characters stops the copy before anything is
                  ' inserted. The message names that code and its description.
                  If CodSistem.Length > 50 Then

                    CodSistem = Funções.LoadString("F5058") & System.Environment.NewLine & System.Environment.NewLine & CodSistem & DscParam.DscSistema(DrSistema, Idioma, True)
                    MsgBox(CodSistem, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Me.CodSistema.Focus()
                    DsSistema.Clear()
                    ValidarDados = False

                    Exit Function

                  End If

                End If

              Next

            Catch ex As Exception

            End Try

          End If

          DsSistema.Clear()

        End Using

        ' True is also reached when the length loop throws, because its Catch is empty.
        ValidarDados = True

      End If

    End If

  End Function

#End Region

End Class
