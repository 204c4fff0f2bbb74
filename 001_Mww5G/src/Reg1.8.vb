' Adds new parameter records (order types, OT types, preparation types and pending-work reasons)
' and validates what the user typed for many kinds of parameter. Each Incluir method calls its
' Validar counterpart first. It then fills a Functions.Param array of column name, DbType and
' value, and passes it to Funções.BDInserir. If the insert succeeds, it appends a ListViewItem to
' the matching selector's LVParam list, then selects and scrolls to it. The validators share the
' Codigo and Descricao text boxes, the form's Tag, which marks a new record by its "Incluir..."
' value, and DscParam, which holds one description per language. On failure a validator shows a
' message box, focuses the field at fault and returns False.
Imports ObsaRen

Partial Public Class Reg1
    Inherits System.Windows.Forms.Form

#Region "Incluir"

    ''' <summary>
    ''' Returns True only when validation passes and BDInserir reports success. In every other case
    ''' it returns False and the list is left untouched.
    ''' </summary>
    Public Function IncluirTipoEncomenda() As Boolean

        If ValidarDadosTipoEncomenda() Then

            ' VB array bounds are upper indexes, so Coluna(1) has two slots, 0 and 1. The stored
            ' values are the untrimmed text, while the list item below shows the trimmed text.
            Dim Coluna(1) As Functions.Param
            Coluna(0).Campo = "CodTipRqc"
            Coluna(0).Tipo = DbType.String
            Coluna(0).Valor = Codigo.Text
            Coluna(1).Campo = "DscTipRqc"
            Coluna(1).Tipo = DbType.String
            Coluna(1).Valor = Descricao.Text

            If Funções.BDInserir("TiposReq", Coluna) Then
                Dim Item As New ListViewItem
                Item.Text = Codigo.Text.Trim
                Item.SubItems.Add(Descricao.Text.Trim)
                ' Items.Add returns the item it added. Reassigning Item means the selection calls
                ' act on the entry that is actually in the list.
                Item = SelTiposEncomenda.LVParam.Items.Add(Item)
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If

                ' Among the insert methods here, only this one sets RegAlterado.
                RegAlterado = True
                Return True

            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' After inserting the OT type, registers access for the code and then checks whether the
    ''' current user has an access row for it. The new list entry is greyed out when no such row is
    ''' found.
    ''' </summary>
    Public Function IncluirTipoOT() As Boolean

        If ValidarDadosTipoOT() Then

            Dim Coluna(1) As Functions.Param
            Coluna(0).Campo = "CodTipClb"
            Coluna(0).Tipo = DbType.String
            Coluna(0).Valor = Codigo.Text
            Coluna(1).Campo = "DscTipClb"
            Coluna(1).Tipo = DbType.String
            Coluna(1).Valor = Descricao.Text

            If Funções.BDInserir("TiposOT", Coluna) Then

                ' Runs before the lookup below, so any access row it writes for this code is
                ' already in place when the query runs.
                PluginAcessos.Helpers.AdminHelper.AdminAcessosTipOt(Codigo.Text)

                ' AcessosTiposOT is matched on the user's code and on the Encriptar result of the
                ' user code joined to the trimmed type code, not on the plain type code. For
                ' example, user "F01" with type "OT1" is looked up by Encriptar("F01OT1").
                Dim FeedBack As String = "SELECT CodUser__ FROM AcessosTiposOT WHERE CodUser__ = '" & Funções.FixString(Utilizador.CodFuncionario) & "' AND " &
                "CodTipClb = '" & Funções.FixString(Funções.Encriptar(Utilizador.CodFuncionario & Codigo.Text.Trim)) & "'"

                ' Stays False when the query returns no table or an empty table. Either case turns
                ' the item grey.
                Dim Resultado As Boolean = False
                Using Ds As DataSet = Funções.BDSelect(FeedBack)
                    If Ds.Tables.Count <> 0 Then
                        If Ds.Tables(0).Rows.Count <> 0 Then Resultado = True
                    End If
                    Ds.Clear()
                End Using

                Dim Item As New ListViewItem
                Item.Text = Codigo.Text.Trim
                Item.SubItems.Add(Descricao.Text.Trim)
                ' ControlText marks a type the user can access; Gray marks one the user cannot.
                Item.ForeColor = If(Resultado, SystemColors.ControlText, Color.Gray)
                Item = SelTiposOT.LVParam.Items.Add(Item)
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If

                ' Returns True without setting RegAlterado, unlike IncluirTipoEncomenda.
                Return True

            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Inserts the code and 21 language descriptions taken from DscParam. The list row's
    ''' description column shows Descricao.Text, not any DscParam value.
    ''' </summary>
    Public Function IncluirTipoPreparacao() As Boolean

        If ValidarDadosTipoPreparacao() Then

            ' 22 slots: index 0 for the code and 1 to 21 for descriptions. Adding a language means
            ' raising this bound and appending a matching block.
            Dim Coluna(21) As Functions.Param
            Coluna(0).Campo = "CodTipPrd"
            Coluna(0).Tipo = DbType.String
            Coluna(0).Valor = Codigo.Text
            Coluna(1).Campo = "DscTipPrdBA"
            Coluna(1).Tipo = DbType.String
            Coluna(1).Valor = DscParam.DescricaoBA
            Coluna(2).Campo = "DscTipPrdBR"
            Coluna(2).Tipo = DbType.String
            Coluna(2).Valor = DscParam.DescricaoBR
            Coluna(3).Campo = "DscTipPrdCN"
            Coluna(3).Tipo = DbType.String
            Coluna(3).Valor = DscParam.DescricaoCN
            Coluna(4).Campo = "DscTipPrdCZ"
            Coluna(4).Tipo = DbType.String
            Coluna(4).Valor = DscParam.DescricaoCZ
            Coluna(5).Campo = "DscTipPrdDE"
            Coluna(5).Tipo = DbType.String
            Coluna(5).Valor = DscParam.DescricaoDE
            Coluna(6).Campo = "DscTipPrdEN"
            Coluna(6).Tipo = DbType.String
            Coluna(6).Valor = DscParam.DescricaoEN
            Coluna(7).Campo = "DscTipPrdES"
            Coluna(7).Tipo = DbType.String
            Coluna(7).Valor = DscParam.DescricaoES
            Coluna(8).Campo = "DscTipPrdFR"
            Coluna(8).Tipo = DbType.String
            Coluna(8).Valor = DscParam.DescricaoFR
            Coluna(9).Campo = "DscTipPrdHR"
            Coluna(9).Tipo = DbType.String
            Coluna(9).Valor = DscParam.DescricaoHR
            Coluna(10).Campo = "DscTipPrdHU"
            Coluna(10).Tipo = DbType.String
            Coluna(10).Valor = DscParam.DescricaoHU
            Coluna(11).Campo = "DscTipPrdIT"
            Coluna(11).Tipo = DbType.String
            Coluna(11).Valor = DscParam.DescricaoIT
            Coluna(12).Campo = "DscTipPrdNL"
            Coluna(12).Tipo = DbType.String
            Coluna(12).Valor = DscParam.DescricaoNL
            Coluna(13).Campo = "DscTipPrdNO"
            Coluna(13).Tipo = DbType.String
            Coluna(13).Valor = DscParam.DescricaoNO
            Coluna(14).Campo = "DscTipPrdPL"
            Coluna(14).Tipo = DbType.String
            Coluna(14).Valor = DscParam.DescricaoPL
            ' The Portuguese description goes into the column with no language suffix, DscTipPrd.
            ' Every other language uses a two-letter suffix.
            Coluna(15).Campo = "DscTipPrd"
            Coluna(15).Tipo = DbType.String
            Coluna(15).Valor = DscParam.DescricaoPT
            Coluna(16).Campo = "DscTipPrdRO"
            Coluna(16).Tipo = DbType.String
            Coluna(16).Valor = DscParam.DescricaoRO
            Coluna(17).Campo = "DscTipPrdRU"
            Coluna(17).Tipo = DbType.String
            Coluna(17).Valor = DscParam.DescricaoRU
            Coluna(18).Campo = "DscTipPrdSA"
            Coluna(18).Tipo = DbType.String
            Coluna(18).Valor = DscParam.DescricaoSA
            Coluna(19).Campo = "DscTipPrdSR"
            Coluna(19).Tipo = DbType.String
            Coluna(19).Valor = DscParam.DescricaoSR
            Coluna(20).Campo = "DscTipPrdTH"
            Coluna(20).Tipo = DbType.String
            Coluna(20).Valor = DscParam.DescricaoTH
            Coluna(21).Campo = "DscTipPrdVN"
            Coluna(21).Tipo = DbType.String
            Coluna(21).Valor = DscParam.DescricaoVN

            ' Returns False without touching the list if BDInserir fails.
            If Funções.BDInserir("TiposTrbPdr", Coluna) Then

                Dim Item As New ListViewItem
                Item.Text = Codigo.Text.Trim
                Item.SubItems.Add(Descricao.Text.Trim)
                Item = SelTiposPreparacao.LVParam.Items.Add(Item)
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If

                Return True

            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Unlike the other inserts, the columns hold only the 21 descriptions and no code. The list
    ''' entry gets its Text from Codigo and its Tag from CalcularCódigoTrabPendente, and it has no
    ''' description subitem.
    ''' </summary>
    Public Function IncluirTrabalhoPendente() As Boolean

        If ValidarDadosTrabalhoPendente() Then

            ' 21 slots, 0 to 20, all description columns. As with the preparation types,
            ' Portuguese lands in the unsuffixed MotTrbPnd column.
            Dim Coluna(20) As Functions.Param
            Coluna(0).Campo = "MotTrbPndBA"
            Coluna(0).Tipo = DbType.String
            Coluna(0).Valor = DscParam.DescricaoBA
            Coluna(1).Campo = "MotTrbPndBR"
            Coluna(1).Tipo = DbType.String
            Coluna(1).Valor = DscParam.DescricaoBR
            Coluna(2).Campo = "MotTrbPndCN"
            Coluna(2).Tipo = DbType.String
            Coluna(2).Valor = DscParam.DescricaoCN
            Coluna(3).Campo = "MotTrbPndCZ"
            Coluna(3).Tipo = DbType.String
            Coluna(3).Valor = DscParam.DescricaoCZ
            Coluna(4).Campo = "MotTrbPndDE"
            Coluna(4).Tipo = DbType.String
            Coluna(4).Valor = DscParam.DescricaoDE
            Coluna(5).Campo = "MotTrbPndEN"
            Coluna(5).Tipo = DbType.String
            Coluna(5).Valor = DscParam.DescricaoEN
            Coluna(6).Campo = "MotTrbPndES"
            Coluna(6).Tipo = DbType.String
            Coluna(6).Valor = DscParam.DescricaoES
            Coluna(7).Campo = "MotTrbPndFR"
            Coluna(7).Tipo = DbType.String
            Coluna(7).Valor = DscParam.DescricaoFR
            Coluna(8).Campo = "MotTrbPndHR"
            Coluna(8).Tipo = DbType.String
            Coluna(8).Valor = DscParam.DescricaoHR
            Coluna(9).Campo = "MotTrbPndHU"
            Coluna(9).Tipo = DbType.String
            Coluna(9).Valor = DscParam.DescricaoHU
            Coluna(10).Campo = "MotTrbPndIT"
            Coluna(10).Tipo = DbType.String
            Coluna(10).Valor = DscParam.DescricaoIT
            Coluna(11).Campo = "MotTrbPndNL"
            Coluna(11).Tipo = DbType.String
            Coluna(11).Valor = DscParam.DescricaoNL
            Coluna(12).Campo = "MotTrbPndNO"
            Coluna(12).Tipo = DbType.String
            Coluna(12).Valor = DscParam.DescricaoNO
            Coluna(13).Campo = "MotTrbPndPL"
            Coluna(13).Tipo = DbType.String
            Coluna(13).Valor = DscParam.DescricaoPL
            ' DescricaoPT feeds the base column. Keep this pairing if the order of the entries is
            ' changed.
            Coluna(14).Campo = "MotTrbPnd"
            Coluna(14).Tipo = DbType.String
            Coluna(14).Valor = DscParam.DescricaoPT
            Coluna(15).Campo = "MotTrbPndRO"
            Coluna(15).Tipo = DbType.String
            Coluna(15).Valor = DscParam.DescricaoRO
            Coluna(16).Campo = "MotTrbPndRU"
            Coluna(16).Tipo = DbType.String
            Coluna(16).Valor = DscParam.DescricaoRU
            Coluna(17).Campo = "MotTrbPndSA"
            Coluna(17).Tipo = DbType.String
            Coluna(17).Valor = DscParam.DescricaoSA
            Coluna(18).Campo = "MotTrbPndSR"
            Coluna(18).Tipo = DbType.String
            Coluna(18).Valor = DscParam.DescricaoSR
            Coluna(19).Campo = "MotTrbPndTH"
            Coluna(19).Tipo = DbType.String
            Coluna(19).Valor = DscParam.DescricaoTH
            Coluna(20).Campo = "MotTrbPndVN"
            Coluna(20).Tipo = DbType.String
            Coluna(20).Valor = DscParam.DescricaoVN

            If Funções.BDInserir("TrabPendente", Coluna) Then

                Dim Item As New ListViewItem
                ' Called only after BDInserir has succeeded, and its result becomes the item's
                ' Tag. The visible text is still the trimmed Codigo text.
                Item.Tag = Funções.CalcularCódigoTrabPendente()
                Item.Text = Codigo.Text.Trim
                Item = SelMotivosTrabPendente.LVParam.Items.Add(Item)
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If

                Return True

            End If

        End If

        Return False

    End Function

#End Region

#Region "Validar"

    ''' <summary>
    ''' Checks the code before the description, so when both are blank only the code message appears
    ''' and the code box takes focus. There is no duplicate lookup; the only extra work is the
    ''' Portuguese default for new characteristics.
    ''' </summary>
    Public Function ValidarDadosCaracteristica() As Boolean

        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2384"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2385"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Descricao.Focus()
            Return False
        End If

        ' Runs only once both fields are non-empty, and before the Portuguese default is filled
        ' in.
        ValidarDescricao()

        'Só carrega a Descrição Default quando é uma nova caracteristica, se não dá erro de interbloqueamento
        If Me.Tag = "IncluirCaracteristica" Then If String.IsNullOrEmpty(DscParam.DescricaoPT) Then DscParam.DescricaoPT = Descricao.Text.Trim

        Return True

    End Function

    'Causas
    Public Function ValidarDadosCausa() As Boolean

        ' Same blank checks as the other validators, each with its own message keys.
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F1626"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F1627"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Descricao.Focus()
            Return False
        End If

        ValidarDescricao()

        ' The duplicate lookup happens only for a new cause. For any other Tag value the method
        ' returns True once the blank checks pass.
        If Me.Tag = "IncluirCausa" Then

            ' Filled in before the duplicate query, so DescricaoPT stays set even when the code
            ' turns out to be taken.
            If String.IsNullOrEmpty(DscParam.DescricaoPT) Then DscParam.DescricaoPT = Descricao.Text.Trim

            ' The typed code is passed through FixString before it is placed inside the quoted
            ' literal. Any matching row means the code already exists.
            Using Ds As DataSet = Funções.BDSelect("SELECT CodCausa_ FROM Causas WHERE CodCausa_ = '" & Funções.FixString(Codigo.Text) & "'")
                If Ds.Tables.Count <> 0 Then
                    If Ds.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F1628"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Codigo.Focus()
                        ' The DataSet is cleared on the early-return path as well as at the end;
                        ' Using disposes it on both paths.
                        Ds.Clear()
                        Return False
                    End If
                End If
                Ds.Clear()
            End Using

        End If

        Return True

    End Function

    'Classe
    Public Function ValidarDadosClasse() As Boolean

        ' Validates a class. A new class also gets its Portuguese default and a uniqueness check
        ' against ARQ01.
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0440"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0441"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Descricao.Focus()
            Return False
        End If

        ValidarDescricao()

        If Me.Tag = "IncluirClasse" Then

            'Só carrega a Descrição Default quando é uma nova classe, se não dá erro de interbloqueamento
            If String.IsNullOrEmpty(DscParam.DescricaoPT) Then DscParam.DescricaoPT = Descricao.Text.Trim

            ' Looks up the exact typed code, untrimmed. A code with trailing spaces is compared as
            ' typed.
            Using Ds As DataSet = Funções.BDSelect("SELECT CodClasse FROM ARQ01 WHERE CodClasse = '" & Funções.FixString(Codigo.Text) & "'")
                If Ds.Tables.Count <> 0 Then
                    If Ds.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F0442"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Codigo.Focus()
                        Ds.Clear()
                        Return False
                    End If
                End If
                Ds.Clear()
            End Using

        End If

        Return True

    End Function

    ''' <summary>
    ''' Payment terms need no ValidarDescricao call and no DscParam default. Only the blanks and,
    ''' for a new record, the CondPag duplicate check apply.
    ''' </summary>
    Public Function ValidarDadosCondPagamento() As Boolean

        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2679"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2680"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Descricao.Focus()
            Return False
        End If

        If Me.Tag = "IncluirCondPagamento" Then

            Using Ds As DataSet = Funções.BDSelect("SELECT CodCndPag FROM CondPag WHERE CodCndPag = '" & Funções.FixString(Codigo.Text) & "'")
                If Ds.Tables.Count <> 0 Then
                    If Ds.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F2681"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Codigo.Focus()
                        Ds.Clear()
                        Return False
                    End If
                End If
                Ds.Clear()
            End Using

        End If

        Return True

    End Function

    'Familia
    Public Function ValidarDadosFamilia() As Boolean

        ' Validates a family that belongs to a class. Uniqueness is scoped by the CodClasse value
        ' held on the form.
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0443"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0444"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Descricao.Focus()
            Return False
        End If

        ValidarDescricao()

        If Me.Tag = "IncluirFamilia" Then

            'Só carrega a Descrição Default quando é uma nova classe, se não dá erro de interbloqueamento
            If String.IsNullOrEmpty(DscParam.DescricaoPT) Then DscParam.DescricaoPT = Descricao.Text.Trim

            ' A duplicate needs both the class and the family code to match. For example, family
            ' "F1" may exist under class "A" and still be accepted under class "B".
            Using Ds As DataSet = Funções.BDSelect("SELECT CodFamLia FROM ARQ02 WHERE CodClasse = '" & Funções.FixString(CodClasse) & "' AND CodFamLia = '" & Funções.FixString(Codigo.Text) & "'")
                If Ds.Tables.Count <> 0 Then
                    If Ds.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F0445"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Codigo.Focus()
                        Ds.Clear()
                        Return False
                    End If
                End If
                Ds.Clear()
            End Using

        End If

        Return True

    End Function

    'Famílias
    Public Function ValidarDadosFamilias() As Boolean

        ' Validates records of the Familia table. The Portuguese default applies only to
        ' IncluirFamilias, but the duplicate check applies to both IncluirFamilias and
        ' RepetirFamilias.
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0443"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0444"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Descricao.Focus()
            Return False
        End If

        ValidarDescricao()

        If Me.Tag = "IncluirFamilias" Then

            'Só carrega a Descrição Default quando é uma nova classe, se não dá erro de interbloqueamento
            If String.IsNullOrEmpty(DscParam.DescricaoPT) Then DscParam.DescricaoPT = Descricao.Text.Trim

        End If


        ' RepetirFamilias is included so that a repeated family must also take a code that is not
        ' yet used. VB's Or evaluates both comparisons.
        If Me.Tag = "IncluirFamilias" Or Me.Tag = "RepetirFamilias" Then

            ' Unlike ValidarDadosFamilia, the lookup ignores class and checks the code across the
            ' whole Familia table.
            Using Ds As DataSet = Funções.BDSelect("SELECT CodFmlObj FROM Familia WHERE CodFmlObj = '" & Funções.FixString(Codigo.Text) & "'")
                If Ds.Tables.Count <> 0 Then
                    If Ds.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F0445"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Codigo.Focus()
                        Ds.Clear()
                        Return False
                    End If
                End If
                Ds.Clear()
            End Using

        End If


        Return True

    End Function

    'Motivos de Repro
    Public Function ValidarDadosMotivosRepro() As Boolean

        ' Reprocessing reasons need only the blank checks and, for a new record, the Repro
        ' duplicate check. No description handling is done.
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2334"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2335"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Descricao.Focus()
            Return False
        End If

        If Me.Tag = "IncluirMotivoRepro" Then

            Using Ds As DataSet = Funções.BDSelect("SELECT CodRepro_ FROM Repro WHERE CodRepro_ = '" & Funções.FixString(Codigo.Text) & "'")
                If Ds.Tables.Count <> 0 Then
                    If Ds.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F2336"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Codigo.Focus()
                        Ds.Clear()
                        Return False
                    End If
                End If
                Ds.Clear()
            End Using

        End If

        Return True

    End Function

    'Órgão
    Public Function ValidarDadosOrgao() As Boolean

        ' Only the code is required; no Descricao check is made. ValidarCodigo takes the place of
        ' ValidarDescricao.
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F1642"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        End If

        ValidarCodigo()

        ' For a new organ the Portuguese default is taken from the code text, because this form
        ' path has no separate description check.
        If Me.Tag = "IncluirOrgão" Then

            'Só carrega a Descrição Default quando é uma nova classe, se não dá erro de interbloqueamento
            If String.IsNullOrEmpty(DscParam.DescricaoPT) Then DscParam.DescricaoPT = Codigo.Text.Trim

        End If

        ' No duplicate lookup is made for organs, so any non-blank code passes.
        Return True

    End Function


    'Sector
    Public Function ValidarDadosSector() As Boolean

        ' Sectors decide whether to check for duplicates by comparing the code box's own Tag, not
        ' the form's Tag.
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F0446"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        End If

        ' The lookup runs only when the text differs from Codigo.Tag. For example, Tag "S1" with
        ' text "S1" skips the query, while text "S2" is checked against Sectores. The comparison
        ' is exact and untrimmed.
        If Codigo.Tag <> Codigo.Text Then
            Using Ds As DataSet = Funções.BDSelect("SELECT CodSector FROM Sectores WHERE CodSector = '" & Funções.FixString(Codigo.Text) & "'")
                If Ds.Tables.Count <> 0 Then
                    If Ds.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F0447"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Codigo.Focus()
                        Ds.Clear()
                        Return False
                    End If
                End If
                Ds.Clear()
            End Using
        End If

        Return True

    End Function

    'Sintomas
    Public Function ValidarDadosSintoma() As Boolean

        ' Symptoms follow the same pattern as causes: blanks, ValidarDescricao, and for a new
        ' record the Portuguese default followed by the duplicate check.
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F1634"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F1635"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Descricao.Focus()
            Return False
        End If

        ValidarDescricao()

        If Me.Tag = "IncluirSintoma" Then

            ' Set before the query, so it survives a failed duplicate check.
            If String.IsNullOrEmpty(DscParam.DescricaoPT) Then DscParam.DescricaoPT = Descricao.Text.Trim

            Using Ds As DataSet = Funções.BDSelect("SELECT CodSintom FROM Sintomas WHERE CodSintom = '" & Funções.FixString(Codigo.Text) & "'")
                If Ds.Tables.Count <> 0 Then
                    If Ds.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F1636"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Codigo.Focus()
                        Ds.Clear()
                        Return False
                    End If
                End If
                Ds.Clear()
            End Using

        End If

        Return True

    End Function

    'Tipos de Encomenda
    Public Function ValidarDadosTipoEncomenda() As Boolean

        ' IncluirTipoEncomenda calls this validator before inserting. The TiposReq duplicate check
        ' runs only when the form's Tag is IncluirTipoEncomenda.
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2665"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2666"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Descricao.Focus()
            Return False
        End If

        ' For any other Tag no lookup is made, and IncluirTipoEncomenda would go on to insert
        ' whatever passed the blank checks.
        If Me.Tag = "IncluirTipoEncomenda" Then

            Using Ds As DataSet = Funções.BDSelect("SELECT CodTipRqc FROM TiposReq WHERE CodTipRqc = '" & Funções.FixString(Codigo.Text) & "'")
                If Ds.Tables.Count <> 0 Then
                    If Ds.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F2667"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Codigo.Focus()
                        Ds.Clear()
                        Return False
                    End If
                End If
                Ds.Clear()
            End Using

        End If

        Return True

    End Function

    'Tipos de OT
    Public Function ValidarDadosTipoOT() As Boolean

        ' IncluirTipoOT depends on this validator. A new OT type must have a code not already in
        ' TiposOT.
        If Codigo.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F3056"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        ElseIf Descricao.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F3057"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Descricao.Focus()
            Return False
        End If

        If Me.Tag = "IncluirTipoOT" Then

            ' Matches CodTipClb with the plain code, whereas the access lookup in IncluirTipoOT
            ' matches the encrypted user-and-code value.
            Using Ds As DataSet = Funções.BDSelect("SELECT CodTipClb FROM TiposOT WHERE CodTipClb = '" & Funções.FixString(Codigo.Text) & "'")
                If Ds.Tables.Count <> 0 Then
                    If Ds.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F3058"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Codigo.Focus()
                        Ds.Clear()
                        Return False
                    End If
                End If
                Ds.Clear()
            End Using

        End If

        ' Reached when both fields are filled and, for a new record, no existing row shares the
        ' code.
        Return True

    End Function

#End Region

End Class
