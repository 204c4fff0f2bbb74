' Handles the interactive behaviour of a Windows Forms editor: language-specific descriptions for
' the Descricao box and forty characteristic boxes (Car01–Car40), change tracking for the Aplicar
' button, and the LVOrgaos, LVSintomas and LVCausas lists. Pressing Ctrl+T in a description box
' writes the typed text into the slot for the current Idioma in a shared record, opens a
' ParamIdioma dialog holding every language slot and, on OK, copies the slots back and redisplays
' the current language, falling back to DescricaoPT when that slot is empty. The shared state is
' DscCaracteristicas, indexed 0–39 in the order Car01–Car40, and DscParam for the main
' description. The add and remove buttons pass an access check and then act according to the
' selected tab of TB1. Column clicks re-sort each list through its own sorter object.
Imports MwwAccess.Funções
Imports MwwAccess.Typ
Imports MwwAccess.Tabelas
Imports MwwAccess.Constantes
Imports System.Data.OleDb
Imports PluginAcessos.Acessos
Imports MwwAccess.Log
Imports MwwAccess.Idiomas

Partial Public Class RegTipoObjecto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves all forty characteristic boxes, so it first has to work out which box
    ''' raised the event before it can touch the matching DscCaracteristicas entry.
    ''' </summary>
    Private Sub Car01_KeyDown(sender As Object, e As KeyEventArgs) Handles Car01.KeyDown, Car02.KeyDown, Car03.KeyDown, Car04.KeyDown,
        Car05.KeyDown, Car06.KeyDown, Car07.KeyDown, Car08.KeyDown, Car09.KeyDown, Car10.KeyDown, Car11.KeyDown, Car12.KeyDown, Car13.KeyDown,
        Car14.KeyDown, Car15.KeyDown, Car16.KeyDown, Car17.KeyDown, Car18.KeyDown, Car19.KeyDown, Car20.KeyDown, Car21.KeyDown, Car22.KeyDown,
        Car23.KeyDown, Car24.KeyDown, Car25.KeyDown, Car26.KeyDown, Car27.KeyDown, Car28.KeyDown, Car29.KeyDown, Car30.KeyDown, Car31.KeyDown,
        Car32.KeyDown, Car33.KeyDown, Car34.KeyDown, Car35.KeyDown, Car36.KeyDown, Car37.KeyDown, Car38.KeyDown, Car39.KeyDown, Car40.KeyDown

        ' Only Ctrl+T opens the translation dialog; any other key passes through untouched. Both
        ' operands of And are always evaluated, which is harmless here.
        If e.Control = True And e.KeyCode = Keys.T Then
            Dim I As Integer = 0
            ' The sender is always one of Car01–Car40 because only those controls are wired to
            ' this handler, so the cast cannot fail.
            Dim Caixa As TextBox = sender
            ' Maps the box to its array index by comparing control names: Car01 becomes 0 and
            ' Car40 becomes 39. A sender that matched no branch would keep the initial 0 and edit
            ' the first characteristic, but every wired sender has a branch. Adding a Car41 box
            ' would need a new branch here and a larger DscCaracteristicas.
            If Caixa.Name = Car01.Name Then
                I = 0
            ElseIf Caixa.Name = Car02.Name Then
                I = 1
            ElseIf Caixa.Name = Car03.Name Then
                I = 2
            ElseIf Caixa.Name = Car04.Name Then
                I = 3
            ElseIf Caixa.Name = Car05.Name Then
                I = 4
            ElseIf Caixa.Name = Car06.Name Then
                I = 5
            ElseIf Caixa.Name = Car07.Name Then
                I = 6
            ElseIf Caixa.Name = Car08.Name Then
                I = 7
            ElseIf Caixa.Name = Car09.Name Then
                I = 8
            ElseIf Caixa.Name = Car10.Name Then
                I = 9
            ElseIf Caixa.Name = Car11.Name Then
                I = 10
            ElseIf Caixa.Name = Car12.Name Then
                I = 11
            ElseIf Caixa.Name = Car13.Name Then
                I = 12
            ElseIf Caixa.Name = Car14.Name Then
                I = 13
            ElseIf Caixa.Name = Car15.Name Then
                I = 14
            ElseIf Caixa.Name = Car16.Name Then
                I = 15
            ElseIf Caixa.Name = Car17.Name Then
                I = 16
            ElseIf Caixa.Name = Car18.Name Then
                I = 17
            ElseIf Caixa.Name = Car19.Name Then
                I = 18
            ElseIf Caixa.Name = Car20.Name Then
                I = 19
            ElseIf Caixa.Name = Car21.Name Then
                I = 20
            ElseIf Caixa.Name = Car22.Name Then
                I = 21
            ElseIf Caixa.Name = Car23.Name Then
                I = 22
            ElseIf Caixa.Name = Car24.Name Then
                I = 23
            ElseIf Caixa.Name = Car25.Name Then
                I = 24
            ElseIf Caixa.Name = Car26.Name Then
                I = 25
            ElseIf Caixa.Name = Car27.Name Then
                I = 26
            ElseIf Caixa.Name = Car28.Name Then
                I = 27
            ElseIf Caixa.Name = Car29.Name Then
                I = 28
            ElseIf Caixa.Name = Car30.Name Then
                I = 29
            ElseIf Caixa.Name = Car31.Name Then
                I = 30
            ElseIf Caixa.Name = Car32.Name Then
                I = 31
            ElseIf Caixa.Name = Car33.Name Then
                I = 32
            ElseIf Caixa.Name = Car34.Name Then
                I = 33
            ElseIf Caixa.Name = Car35.Name Then
                I = 34
            ElseIf Caixa.Name = Car36.Name Then
                I = 35
            ElseIf Caixa.Name = Car37.Name Then
                I = 36
            ElseIf Caixa.Name = Car38.Name Then
                I = 37
            ElseIf Caixa.Name = Car39.Name Then
                I = 38
            ElseIf Caixa.Name = Car40.Name Then
                I = 39
            End If

            ' Before the dialog opens, the text currently in the box is saved into the slot for
            ' the active Idioma, so unsaved typing is not lost. Idioma 0–20 each select one field,
            ' and both 2 and any value outside 0–20 write DescricaoPT.
            If Idioma = 0 Then
                DscCaracteristicas(I).DescricaoEN = Caixa.Text.Trim
            ElseIf Idioma = 1 Then
                DscCaracteristicas(I).DescricaoES = Caixa.Text.Trim
            ElseIf Idioma = 2 Then
                DscCaracteristicas(I).DescricaoPT = Caixa.Text.Trim
            ElseIf Idioma = 3 Then
                DscCaracteristicas(I).DescricaoRO = Caixa.Text.Trim
            ElseIf Idioma = 4 Then
                DscCaracteristicas(I).DescricaoFR = Caixa.Text.Trim
            ElseIf Idioma = 5 Then
                DscCaracteristicas(I).DescricaoBR = Caixa.Text.Trim
            ElseIf Idioma = 6 Then
                DscCaracteristicas(I).DescricaoRU = Caixa.Text.Trim
            ElseIf Idioma = 7 Then
                DscCaracteristicas(I).DescricaoVN = Caixa.Text.Trim
            ElseIf Idioma = 8 Then
                DscCaracteristicas(I).DescricaoIT = Caixa.Text.Trim
            ElseIf Idioma = 9 Then
                DscCaracteristicas(I).DescricaoCZ = Caixa.Text.Trim
            ElseIf Idioma = 10 Then
                DscCaracteristicas(I).DescricaoPL = Caixa.Text.Trim
            ElseIf Idioma = 11 Then
                DscCaracteristicas(I).DescricaoNO = Caixa.Text.Trim
            ElseIf Idioma = 12 Then
                DscCaracteristicas(I).DescricaoTH = Caixa.Text.Trim
            ElseIf Idioma = 13 Then
                DscCaracteristicas(I).DescricaoDE = Caixa.Text.Trim
            ElseIf Idioma = 14 Then
                DscCaracteristicas(I).DescricaoCN = Caixa.Text.Trim
            ElseIf Idioma = 15 Then
                DscCaracteristicas(I).DescricaoSA = Caixa.Text.Trim
            ElseIf Idioma = 16 Then
                DscCaracteristicas(I).DescricaoNL = Caixa.Text.Trim
            ElseIf Idioma = 17 Then
                DscCaracteristicas(I).DescricaoHU = Caixa.Text.Trim
            ElseIf Idioma = 18 Then
                DscCaracteristicas(I).DescricaoHR = Caixa.Text.Trim
            ElseIf Idioma = 19 Then
                DscCaracteristicas(I).DescricaoBA = Caixa.Text.Trim
            ElseIf Idioma = 20 Then
                DscCaracteristicas(I).DescricaoSR = Caixa.Text.Trim
            Else
                DscCaracteristicas(I).DescricaoPT = Caixa.Text.Trim
            End If

            ' The dialog receives a full copy of all twenty-one language slots field by field. The
            ' entry in DscCaracteristicas is not touched again unless the user confirms with OK.
            Dim Param As New ParamIdioma
            ' The tag "TiposObjectoCaract" tells the dialog it is editing a characteristic. The
            ' main description uses "TiposObjecto" instead.
            Param.Tag = "TiposObjectoCaract"
            Param.DscParam.DescricaoBA = DscCaracteristicas(I).DescricaoBA
            Param.DscParam.DescricaoBR = DscCaracteristicas(I).DescricaoBR
            Param.DscParam.DescricaoCN = DscCaracteristicas(I).DescricaoCN
            Param.DscParam.DescricaoCZ = DscCaracteristicas(I).DescricaoCZ
            Param.DscParam.DescricaoDE = DscCaracteristicas(I).DescricaoDE
            Param.DscParam.DescricaoEN = DscCaracteristicas(I).DescricaoEN
            Param.DscParam.DescricaoES = DscCaracteristicas(I).DescricaoES
            Param.DscParam.DescricaoFR = DscCaracteristicas(I).DescricaoFR
            Param.DscParam.DescricaoHR = DscCaracteristicas(I).DescricaoHR
            Param.DscParam.DescricaoHU = DscCaracteristicas(I).DescricaoHU
            Param.DscParam.DescricaoIT = DscCaracteristicas(I).DescricaoIT
            Param.DscParam.DescricaoNL = DscCaracteristicas(I).DescricaoNL
            Param.DscParam.DescricaoNO = DscCaracteristicas(I).DescricaoNO
            Param.DscParam.DescricaoPL = DscCaracteristicas(I).DescricaoPL
            Param.DscParam.DescricaoPT = DscCaracteristicas(I).DescricaoPT
            Param.DscParam.DescricaoRO = DscCaracteristicas(I).DescricaoRO
            Param.DscParam.DescricaoRU = DscCaracteristicas(I).DescricaoRU
            Param.DscParam.DescricaoSA = DscCaracteristicas(I).DescricaoSA
            Param.DscParam.DescricaoSR = DscCaracteristicas(I).DescricaoSR
            Param.DscParam.DescricaoTH = DscCaracteristicas(I).DescricaoTH
            Param.DscParam.DescricaoVN = DscCaracteristicas(I).DescricaoVN
            ' Only OK applies the edits. Cancel or closing the dialog leaves the entry as it was
            ' after the pre-save above, including the text typed before Ctrl+T.
            If Param.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The field-by-field copy back must cover the same twenty-one fields as the copy
                ' out. A field missing from either list would silently lose its edits.
                DscCaracteristicas(I).DescricaoBA = Param.DscParam.DescricaoBA
                DscCaracteristicas(I).DescricaoBR = Param.DscParam.DescricaoBR
                DscCaracteristicas(I).DescricaoCN = Param.DscParam.DescricaoCN
                DscCaracteristicas(I).DescricaoCZ = Param.DscParam.DescricaoCZ
                DscCaracteristicas(I).DescricaoDE = Param.DscParam.DescricaoDE
                DscCaracteristicas(I).DescricaoEN = Param.DscParam.DescricaoEN
                DscCaracteristicas(I).DescricaoES = Param.DscParam.DescricaoES
                DscCaracteristicas(I).DescricaoFR = Param.DscParam.DescricaoFR
                DscCaracteristicas(I).DescricaoHR = Param.DscParam.DescricaoHR
                DscCaracteristicas(I).DescricaoHU = Param.DscParam.DescricaoHU
                DscCaracteristicas(I).DescricaoIT = Param.DscParam.DescricaoIT
                DscCaracteristicas(I).DescricaoNL = Param.DscParam.DescricaoNL
                DscCaracteristicas(I).DescricaoNO = Param.DscParam.DescricaoNO
                DscCaracteristicas(I).DescricaoPL = Param.DscParam.DescricaoPL
                DscCaracteristicas(I).DescricaoPT = Param.DscParam.DescricaoPT
                DscCaracteristicas(I).DescricaoRO = Param.DscParam.DescricaoRO
                DscCaracteristicas(I).DescricaoRU = Param.DscParam.DescricaoRU
                DscCaracteristicas(I).DescricaoSA = Param.DscParam.DescricaoSA
                DscCaracteristicas(I).DescricaoSR = Param.DscParam.DescricaoSR
                DscCaracteristicas(I).DescricaoTH = Param.DscParam.DescricaoTH
                DscCaracteristicas(I).DescricaoVN = Param.DscParam.DescricaoVN
                ' Redisplays the confirmed text for the active language, falling back to
                ' DescricaoPT when that slot is empty. For example, with Idioma 4, DescricaoFR =
                ' "" and DescricaoPT = "Motor", the box shows "Motor". Idioma 2 and out-of-range
                ' values show DescricaoPT directly.
                If Idioma = 0 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoEN <> "", DscCaracteristicas(I).DescricaoEN, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 1 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoES <> "", DscCaracteristicas(I).DescricaoES, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 2 Then
                    Caixa.Text = DscCaracteristicas(I).DescricaoPT
                ElseIf Idioma = 3 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoRO <> "", DscCaracteristicas(I).DescricaoRO, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 4 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoFR <> "", DscCaracteristicas(I).DescricaoFR, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 5 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoBR <> "", DscCaracteristicas(I).DescricaoBR, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 6 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoRU <> "", DscCaracteristicas(I).DescricaoRU, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 7 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoVN <> "", DscCaracteristicas(I).DescricaoVN, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 8 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoIT <> "", DscCaracteristicas(I).DescricaoIT, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 9 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoCZ <> "", DscCaracteristicas(I).DescricaoCZ, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 10 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoPL <> "", DscCaracteristicas(I).DescricaoPL, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 11 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoNO <> "", DscCaracteristicas(I).DescricaoNO, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 12 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoTH <> "", DscCaracteristicas(I).DescricaoTH, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 13 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoDE <> "", DscCaracteristicas(I).DescricaoDE, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 14 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoCN <> "", DscCaracteristicas(I).DescricaoCN, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 15 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoSA <> "", DscCaracteristicas(I).DescricaoSA, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 16 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoNL <> "", DscCaracteristicas(I).DescricaoNL, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 17 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoHU <> "", DscCaracteristicas(I).DescricaoHU, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 18 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoHR <> "", DscCaracteristicas(I).DescricaoHR, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 19 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoBA <> "", DscCaracteristicas(I).DescricaoBA, DscCaracteristicas(I).DescricaoPT)
                ElseIf Idioma = 20 Then
                    Caixa.Text = If(DscCaracteristicas(I).DescricaoSR <> "", DscCaracteristicas(I).DescricaoSR, DscCaracteristicas(I).DescricaoPT)
                Else
                    Caixa.Text = DscCaracteristicas(I).DescricaoPT
                End If
                ' A confirmed dialog always enables Aplicar, even when Alterar is False, because
                ' translations edited in the dialog may differ from what the box shows.
                Aplicar.Enabled = True
            End If
            ' The dialog is disposed on both the OK and the cancel paths. Nothing reads Param
            ' after this point.
            Param.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Runs whenever any characteristic box loses focus. A box left empty or holding only
    ''' whitespace is replaced by a single character of code 31, so the box never ends up with blank
    ''' text.
    ''' </summary>
    Private Sub Car01_LostFocus(sender As Object, e As EventArgs) Handles Car01.LostFocus, Car02.LostFocus, Car03.LostFocus, Car04.LostFocus,
        Car05.LostFocus, Car06.LostFocus, Car07.LostFocus, Car08.LostFocus, Car09.LostFocus, Car10.LostFocus, Car11.LostFocus, Car12.LostFocus,
        Car13.LostFocus, Car14.LostFocus, Car15.LostFocus, Car16.LostFocus, Car17.LostFocus, Car18.LostFocus, Car19.LostFocus, Car20.LostFocus,
        Car21.LostFocus, Car22.LostFocus, Car23.LostFocus, Car24.LostFocus, Car25.LostFocus, Car26.LostFocus, Car27.LostFocus, Car28.LostFocus,
        Car29.LostFocus, Car30.LostFocus, Car31.LostFocus, Car32.LostFocus, Car33.LostFocus, Car34.LostFocus, Car35.LostFocus, Car36.LostFocus,
        Car37.LostFocus, Car38.LostFocus, Car39.LostFocus, Car40.LostFocus

        Dim Caixa As TextBox = sender
        If String.IsNullOrEmpty(Caixa.Text.Trim) Then
            ' Assigning Text here raises TextChanged, so a blank box that is filled this way also
            ' enables Aplicar when Alterar is True.
            Caixa.Text = ChrW(31)
        End If
    End Sub

    ''' <summary>
    ''' One handler tracks edits to Codigo, Descricao and all forty characteristic boxes. Text
    ''' changes made while Alterar is False, such as filling the controls programmatically, leave
    ''' Aplicar as it is.
    ''' </summary>
    Private Sub Código_TextChanged(sender As Object, e As EventArgs) Handles Codigo.TextChanged, Descricao.TextChanged, Car01.TextChanged,
        Car02.TextChanged, Car03.TextChanged, Car04.TextChanged, Car05.TextChanged, Car06.TextChanged, Car07.TextChanged, Car08.TextChanged,
        Car09.TextChanged, Car10.TextChanged, Car11.TextChanged, Car12.TextChanged, Car13.TextChanged, Car14.TextChanged, Car15.TextChanged,
        Car16.TextChanged, Car17.TextChanged, Car18.TextChanged, Car19.TextChanged, Car20.TextChanged, Car21.TextChanged, Car22.TextChanged,
        Car23.TextChanged, Car24.TextChanged, Car25.TextChanged, Car26.TextChanged, Car27.TextChanged, Car28.TextChanged, Car29.TextChanged,
        Car30.TextChanged, Car31.TextChanged, Car32.TextChanged, Car33.TextChanged, Car34.TextChanged, Car35.TextChanged, Car36.TextChanged,
        Car37.TextChanged, Car38.TextChanged, Car39.TextChanged, Car40.TextChanged

        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Works like the characteristic handler but on the single shared DscParam record. Ctrl+T opens
    ''' the language dialog for the main description.
    ''' </summary>
    Private Sub Descricao_KeyDown(sender As Object, e As KeyEventArgs) Handles Descricao.KeyDown
        If e.Control = True And e.KeyCode = Keys.T Then
            ' The typed text is saved into the current language slot only while the form's Tag is
            ' "IncluirTipoObjecto". With any other tag the dialog opens with DscParam as it
            ' already stands, and text typed in the box before Ctrl+T is not carried into it.
            If Me.Tag = "IncluirTipoObjecto" Then
                ' Same language mapping as for the characteristics: Idioma 0–20 pick one field
                ' each, and any other value writes DescricaoPT.
                If Idioma = 0 Then
                    DscParam.DescricaoEN = Descricao.Text.Trim
                ElseIf Idioma = 1 Then
                    DscParam.DescricaoES = Descricao.Text.Trim
                ElseIf Idioma = 2 Then
                    DscParam.DescricaoPT = Descricao.Text.Trim
                ElseIf Idioma = 3 Then
                    DscParam.DescricaoRO = Descricao.Text.Trim
                ElseIf Idioma = 4 Then
                    DscParam.DescricaoFR = Descricao.Text.Trim
                ElseIf Idioma = 5 Then
                    DscParam.DescricaoBR = Descricao.Text.Trim
                ElseIf Idioma = 6 Then
                    DscParam.DescricaoRU = Descricao.Text.Trim
                ElseIf Idioma = 7 Then
                    DscParam.DescricaoVN = Descricao.Text.Trim
                ElseIf Idioma = 8 Then
                    DscParam.DescricaoIT = Descricao.Text.Trim
                ElseIf Idioma = 9 Then
                    DscParam.DescricaoCZ = Descricao.Text.Trim
                ElseIf Idioma = 10 Then
                    DscParam.DescricaoPL = Descricao.Text.Trim
                ElseIf Idioma = 11 Then
                    DscParam.DescricaoNO = Descricao.Text.Trim
                ElseIf Idioma = 12 Then
                    DscParam.DescricaoTH = Descricao.Text.Trim
                ElseIf Idioma = 13 Then
                    DscParam.DescricaoDE = Descricao.Text.Trim
                ElseIf Idioma = 14 Then
                    DscParam.DescricaoCN = Descricao.Text.Trim
                ElseIf Idioma = 15 Then
                    DscParam.DescricaoSA = Descricao.Text.Trim
                ElseIf Idioma = 16 Then
                    DscParam.DescricaoNL = Descricao.Text.Trim
                ElseIf Idioma = 17 Then
                    DscParam.DescricaoHU = Descricao.Text.Trim
                ElseIf Idioma = 18 Then
                    DscParam.DescricaoHR = Descricao.Text.Trim
                ElseIf Idioma = 19 Then
                    DscParam.DescricaoBA = Descricao.Text.Trim
                ElseIf Idioma = 20 Then
                    DscParam.DescricaoSR = Descricao.Text.Trim
                Else
                    DscParam.DescricaoPT = Descricao.Text.Trim
                End If
            End If
            Dim Param As New ParamIdioma
            Param.Tag = "TiposObjecto"
            ' Unlike the characteristic path, the whole DscParam record is handed over in one
            ' assignment and taken back in one assignment on OK, instead of field by field.
            Param.DscParam = DscParam
            If Param.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Only an OK result replaces DscParam. A cancelled dialog leaves DscParam
                ' unchanged, apart from any slot saved above when the Tag was
                ' "IncluirTipoObjecto".
                DscParam = Param.DscParam
                ' Shows the active language's description, or DescricaoPT when that slot is empty.
                ' For example, with Idioma 13 and DescricaoDE = "" the box shows DescricaoPT.
                If Idioma = 0 Then
                    Descricao.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                ElseIf Idioma = 1 Then
                    Descricao.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                ElseIf Idioma = 2 Then
                    Descricao.Text = DscParam.DescricaoPT
                ElseIf Idioma = 3 Then
                    Descricao.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                ElseIf Idioma = 4 Then
                    Descricao.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                ElseIf Idioma = 5 Then
                    Descricao.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                ElseIf Idioma = 6 Then
                    Descricao.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                ElseIf Idioma = 7 Then
                    Descricao.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                ElseIf Idioma = 8 Then
                    Descricao.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                ElseIf Idioma = 9 Then
                    Descricao.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                ElseIf Idioma = 10 Then
                    Descricao.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                ElseIf Idioma = 11 Then
                    Descricao.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                ElseIf Idioma = 12 Then
                    Descricao.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                ElseIf Idioma = 13 Then
                    Descricao.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                ElseIf Idioma = 14 Then
                    Descricao.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                ElseIf Idioma = 15 Then
                    Descricao.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                ElseIf Idioma = 16 Then
                    Descricao.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                ElseIf Idioma = 17 Then
                    Descricao.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                ElseIf Idioma = 18 Then
                    Descricao.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                ElseIf Idioma = 19 Then
                    Descricao.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                ElseIf Idioma = 20 Then
                    Descricao.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                Else
                    Descricao.Text = DscParam.DescricaoPT
                End If
                ' Enabled unconditionally after a confirmed dialog, independent of the Alterar
                ' flag that governs ordinary typing.
                Aplicar.Enabled = True
            End If
            ' Disposed whatever the dialog result, mirroring the characteristic handler.
            Param.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' A double click on empty space inside the list leaves nothing selected, so the check keeps
    ''' AbrirTipoObjectoOrgao from running without a selected row.
    ''' </summary>
    Private Sub LVOrgaos_DoubleClick(sender As Object, e As EventArgs) Handles LVOrgaos.DoubleClick
        If LVOrgaos.SelectedItems.Count <> 0 Then
            AbrirTipoObjectoOrgao()
        End If
    End Sub

    ''' <summary>
    ''' Four buttons share this handler, and which one was clicked does not matter: the selected tab
    ''' of TB1 alone decides the action. Tab 2 adds to LVOrgaos, tab 3 to the Sintoma list and tab 4
    ''' to the Causa list. Any other tab does nothing.
    ''' </summary>
    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirOrgao.Click, IncluirCausa.Click, IncluirSintoma.Click
        ' The permission code "WIZ201" is checked on every click before any action. When the check
        ' returns False nothing else happens.
        If VerificarAcesso(Principal.Utilizador, "WIZ201", True) Then
            If TB1.SelectedIndex = 2 Then
                IncluirTipoObjetoOrgao()
            ElseIf TB1.SelectedIndex = 3 Then
                IncluirTipoObjetoSintoma()
            ElseIf TB1.SelectedIndex = 4 Then
                IncluirTipoObjetoCausa()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same dispatch as Incluir_Click: after the "WIZ201" check, tab 2 removes from the LVOrgaos
    ''' list, tab 3 from the Sintoma list and tab 4 from the Causa list, whichever of the four
    ''' buttons was pressed.
    ''' </summary>
    Private Sub Excluir_Click(sender As Object, e As EventArgs) Handles Excluir.Click, ExcluirOrgao.Click, ExcluirCausa.Click, ExcluirSintoma.Click
        If VerificarAcesso(Principal.Utilizador, "WIZ201", True) Then
            ' Tab indexes 3 and 4 map to Sintoma and Causa in that order, matching Incluir_Click.
            ' Reordering the tabs of TB1 would require changing both handlers.
            If TB1.SelectedIndex = 2 Then
                ExcluirTipoObjectoOrgao()
            ElseIf TB1.SelectedIndex = 3 Then
                ExcluirTipoObjectoSintoma()
            ElseIf TB1.SelectedIndex = 4 Then
                ExcluirTipoObjectoCausa()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicking the column already sorted flips between ascending and descending. Clicking a
    ''' different column starts it in ascending order. For example, clicking column 1 twice gives
    ''' ascending and then descending, and clicking column 2 next gives ascending on column 2.
    ''' </summary>
    Private Sub LVOrgaos_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVOrgaos.ColumnClick
        If e.Column = CSOrgaos.SortColumn Then
            CSOrgaos.Order = If(CSOrgaos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSOrgaos.SortColumn = e.Column
            CSOrgaos.Order = SortOrder.Ascending
        End If
        ' The sorter is reassigned before Sort is called so the list always uses CSOrgaos with the
        ' order just chosen.
        LVOrgaos.ListViewItemSorter = CSOrgaos
        LVOrgaos.Sort()
    End Sub

    ''' <summary>
    ''' Same toggle-or-reset logic as LVOrgaos_ColumnClick, but with its own sorter CSCausas, so
    ''' each list keeps its own sort column and direction.
    ''' </summary>
    Private Sub LVCausas_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVCausas.ColumnClick
        If e.Column = CSCausas.SortColumn Then
            CSCausas.Order = If(CSCausas.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSCausas.SortColumn = e.Column
            CSCausas.Order = SortOrder.Ascending
        End If
        ' Assigning the sorter and then calling Sort re-orders the rows immediately with the
        ' updated column and direction.
        LVCausas.ListViewItemSorter = CSCausas
        LVCausas.Sort()
    End Sub

    ''' <summary>
    ''' Same column-sort toggle for the symptoms list, kept separate through CSSintomas so sorting
    ''' one list never changes how another is sorted.
    ''' </summary>
    Private Sub LVSintomas_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVSintomas.ColumnClick
        If e.Column = CSSintomas.SortColumn Then
            CSSintomas.Order = If(CSSintomas.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSSintomas.SortColumn = e.Column
            CSSintomas.Order = SortOrder.Ascending
        End If
        ' Reapplies CSSintomas and re-sorts, making the new column or direction take effect at
        ' once.
        LVSintomas.ListViewItemSorter = CSSintomas
        LVSintomas.Sort()
    End Sub

End Class
