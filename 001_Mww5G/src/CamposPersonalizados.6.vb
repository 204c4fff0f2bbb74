' Saves the settings shown on this form to the database in two stages. First it copies text boxes,
' check boxes, combo-box indexes and the first four entries of several list boxes into one
' parameter array, and writes it to the Options table through Funcoes.BDActualizar. Only if that
' write succeeds, and only when Propriedades.MotorBD is "SQL", does it read WebOpcoes once and
' update or insert one name/value row per web option from a check box's state. It returns True
' when the Options write succeeds and the web stage throws nothing inside its Try block. It
' returns False when the Options write fails, or after it shows an error dialog for an exception
' in the web stage.
Partial Public Class CamposPersonalizados
    Inherits Form

    ''' <summary>
    ''' The result is built in ret. It is False when BDActualizar reports failure for Options, or
    ''' when the WebOpcoes stage throws. It is True otherwise, including when the engine is not
    ''' "SQL" or WebOpcoes comes back with no table. Exceptions raised outside the Try block are not
    ''' caught here and reach the caller: for example, reading a list box item that does not exist,
    ''' or a failure inside BDSelect.
    ''' </summary>
    Public Function GravarCamposPersonalizados() As Boolean
        ' Starts as False by Boolean default. Every path that returns assigns it explicitly first.
        Dim ret As Boolean
        ' Param(49) declares indexes 0 through 49, which is fifty slots, and every one is filled
        ' below before the update. Adding a column means raising this bound and keeping each index
        ' matched to its assignment. Otherwise a slot left at its default values is handed to
        ' BDActualizar with the others.
        Dim Param(49) As ObsaRen.Functions.Param
        ' Two slots, one for the option name and one for its value, reused for every WebOpcoes
        ' row. Campo and Tipo are set once inside the Try, and only Valor changes from option to
        ' option.
        Dim ParamAud(1) As ObsaRen.Functions.Param

        ' Each parameter pairs a column name in Campo with a DbType in Tipo and the control's
        ' value in Valor. Plain text boxes are copied as they stand, so an empty box stores an
        ' empty string rather than being skipped.
        Param(0).Campo = "CodUsr01_"
        Param(0).Tipo = DbType.String
        Param(0).Valor = CodObj1.Text

        Param(1).Campo = "CodUsr02_"
        Param(1).Tipo = DbType.String
        Param(1).Valor = CodObj2.Text
        ' The four LBCriticidadeObj entries map by position to CriObj01 through CriObj04. The list
        ' box must therefore hold at least four items, or Items(n) throws before anything is
        ' written.
        Param(2).Campo = "CriObj01"
        Param(2).Tipo = DbType.String
        ' An entry is saved only when it is non-empty and differs from the text Funcoes.LoadString
        ' returns for this slot's key. Otherwise an empty string is stored. For example, if item 0
        ' still shows the text loaded for F2522, CriObj01 is written as "", while any edited label
        ' is written as typed. AndAlso skips the LoadString call when the entry is already empty.
        If (LBCriticidadeObj.Items(0) <> "") AndAlso (LBCriticidadeObj.Items(0) <> Funcoes.LoadString("F2522")) Then
            Param(2).Valor = LBCriticidadeObj.Items(0)
        Else
            ' The loaded default text is replaced by a blank here, so this column never keeps the
            ' text that matched this slot's key.
            Param(2).Valor = ""
        End If
        Param(3).Campo = "CriObj02"
        Param(3).Tipo = DbType.String
        ' Each slot compares against its own key only. Text that equals another slot's default is
        ' therefore still saved in this position. This slot checks F2523, the same key that
        ' CriClb01 checks further down.
        If (LBCriticidadeObj.Items(1) <> "") AndAlso (LBCriticidadeObj.Items(1) <> Funcoes.LoadString("F2523")) Then
            Param(3).Valor = LBCriticidadeObj.Items(1)
        Else
            Param(3).Valor = ""
        End If
        Param(4).Campo = "CriObj03"
        Param(4).Tipo = DbType.String
        ' Key F1653 is the comparison for this slot and also for CriClb04 and CriPts03. Text
        ' matching it is cleared in each of those three positions, and kept in any other.
        If (LBCriticidadeObj.Items(2) <> "") AndAlso (LBCriticidadeObj.Items(2) <> Funcoes.LoadString("F1653")) Then
            Param(4).Valor = LBCriticidadeObj.Items(2)
        Else
            Param(4).Valor = ""
        End If
        Param(5).Campo = "CriObj04"
        Param(5).Tipo = DbType.String
        ' Fourth and last criticality position. A fifth item in LBCriticidadeObj, if any, is never
        ' read.
        If (LBCriticidadeObj.Items(3) <> "") AndAlso (LBCriticidadeObj.Items(3) <> Funcoes.LoadString("F2524")) Then
            Param(5).Valor = LBCriticidadeObj.Items(3)
        Else
            Param(5).Valor = ""
        End If

        ' LBCalibracaoObj follows the same four-position rule into QldObj01 to QldObj04. Keys
        ' F0612 to F0615, one per position, give the default text to discard.
        Param(6).Campo = "QldObj01"
        Param(6).Tipo = DbType.String
        If (LBCalibracaoObj.Items(0) <> "") AndAlso (LBCalibracaoObj.Items(0) <> Funcoes.LoadString("F0612")) Then
            Param(6).Valor = LBCalibracaoObj.Items(0)
        Else
            Param(6).Valor = ""
        End If
        Param(7).Campo = "QldObj02"
        Param(7).Tipo = DbType.String
        ' Position 1 is checked against F0613 only. Moving items within the list box changes which
        ' column receives them, because the mapping is purely by index.
        If (LBCalibracaoObj.Items(1) <> "") AndAlso (LBCalibracaoObj.Items(1) <> Funcoes.LoadString("F0613")) Then
            Param(7).Valor = LBCalibracaoObj.Items(1)
        Else
            Param(7).Valor = ""
        End If
        Param(8).Campo = "QldObj03"
        Param(8).Tipo = DbType.String
        If (LBCalibracaoObj.Items(2) <> "") AndAlso (LBCalibracaoObj.Items(2) <> Funcoes.LoadString("F0614")) Then
            Param(8).Valor = LBCalibracaoObj.Items(2)
        Else
            Param(8).Valor = ""
        End If
        Param(9).Campo = "QldObj04"
        Param(9).Tipo = DbType.String
        If (LBCalibracaoObj.Items(3) <> "") AndAlso (LBCalibracaoObj.Items(3) <> Funcoes.LoadString("F0615")) Then
            Param(9).Valor = LBCalibracaoObj.Items(3)
        Else
            Param(9).Valor = ""
        End If

        ' Each of the two OT user-code groups writes three columns: the code text, then two
        ' check-box flags stored as Boolean.
        Param(10).Campo = "OtsUsr01_"
        Param(10).Tipo = DbType.String
        Param(10).Valor = CodOT1.Text

        ' Checked is stored directly as a Boolean, so an unchecked box writes False rather than
        ' leaving the column unchanged.
        Param(11).Campo = "FlgOts01_"
        Param(11).Tipo = DbType.Boolean
        Param(11).Valor = CBCodOT1.Checked

        Param(12).Campo = "AgrOts01_"
        Param(12).Tipo = DbType.Boolean
        Param(12).Valor = CBAgrOT1.Checked

        Param(13).Campo = "OtsUsr02_"
        Param(13).Tipo = DbType.String
        Param(13).Valor = CodOT2.Text

        Param(14).Campo = "FlgOts02_"
        Param(14).Tipo = DbType.Boolean
        Param(14).Valor = CBCodOT2.Checked

        Param(15).Campo = "AgrOts02_"
        Param(15).Tipo = DbType.Boolean
        Param(15).Valor = CBAgrOT2.Checked

        ' SelectedIndex is stored as a Double. Choosing the third entry writes 2, and with nothing
        ' selected the index is -1, which is written as -1. Reordering the combo box items changes
        ' the meaning of values already stored.
        Param(16).Campo = "ObgOrdClb"
        Param(16).Tipo = DbType.Double
        Param(16).Valor = CBOTCampoObg.SelectedIndex
        ' The check boxes from here through Param(24) each become one Boolean column, True when
        ' checked. No check box here depends on another before it is saved.
        Param(17).Campo = "ObgEspCld"
        Param(17).Tipo = DbType.Boolean
        Param(17).Valor = CBOTEspecialidadeObg.Checked
        Param(18).Campo = "FlgOrdFun"
        Param(18).Tipo = DbType.Boolean
        Param(18).Valor = CBOTResponsavelObg.Checked
        Param(19).Campo = "ObgOrgao"
        Param(19).Tipo = DbType.Boolean
        Param(19).Valor = CBOTOrgao.Checked
        Param(20).Campo = "ObgSintom"
        Param(20).Tipo = DbType.Boolean
        Param(20).Valor = CBOTSintoma.Checked
        Param(21).Campo = "ObgCausa_"
        Param(21).Tipo = DbType.Boolean
        Param(21).Valor = CBOTCausa.Checked
        Param(22).Campo = "ObgObsClb"
        Param(22).Tipo = DbType.Boolean
        Param(22).Valor = CBOTTarefas.Checked
        Param(23).Campo = "ObgRegMao"
        Param(23).Tipo = DbType.Boolean
        Param(23).Valor = CBOTRegMaoObra.Checked
        Param(24).Campo = "FlgRepro_"
        Param(24).Tipo = DbType.Boolean
        Param(24).Valor = CBOTRepro.Checked

        ' LBGrauUrgenciaOT fills CriClb01 to CriClb04 by position, under the same non-empty and
        ' not-default rule as the object lists. It likewise needs at least four items.
        Param(25).Campo = "CriClb01"
        Param(25).Tipo = DbType.String
        If (LBGrauUrgenciaOT.Items(0) <> "") AndAlso (LBGrauUrgenciaOT.Items(0) <> Funcoes.LoadString("F2523")) Then
            Param(25).Valor = LBGrauUrgenciaOT.Items(0)
        Else
            Param(25).Valor = ""
        End If

        Param(26).Campo = "CriClb02"
        Param(26).Tipo = DbType.String
        ' Keys F3085 and F3086 are used only by these two positions.
        If (LBGrauUrgenciaOT.Items(1) <> "") AndAlso (LBGrauUrgenciaOT.Items(1) <> Funcoes.LoadString("F3085")) Then
            Param(26).Valor = LBGrauUrgenciaOT.Items(1)
        Else
            Param(26).Valor = ""
        End If

        Param(27).Campo = "CriClb03"
        Param(27).Tipo = DbType.String
        If (LBGrauUrgenciaOT.Items(2) <> "") AndAlso (LBGrauUrgenciaOT.Items(2) <> Funcoes.LoadString("F3086")) Then
            Param(27).Valor = LBGrauUrgenciaOT.Items(2)
        Else
            Param(27).Valor = ""
        End If

        Param(28).Campo = "CriClb04"
        Param(28).Tipo = DbType.String
        If (LBGrauUrgenciaOT.Items(3) <> "") AndAlso (LBGrauUrgenciaOT.Items(3) <> Funcoes.LoadString("F1653")) Then
            Param(28).Valor = LBGrauUrgenciaOT.Items(3)
        Else
            Param(28).Valor = ""
        End If

        ' Each of the two PedMan code groups writes four columns: the code text, then three
        ' check-box flags. The second group repeats the first with 02 in place of 01.
        Param(29).Campo = "PedManUsr01"
        Param(29).Tipo = DbType.String
        Param(29).Valor = CodPedMan01.Text
        Param(30).Campo = "PedManUsr01Obg"
        Param(30).Tipo = DbType.Boolean
        Param(30).Valor = CBCodPedMan01Obg.Checked
        Param(31).Campo = "PedManUsr01Agr"
        Param(31).Tipo = DbType.Boolean
        Param(31).Valor = CBCodPedMan01AgrVlr.Checked
        Param(32).Campo = "PedManUsr01Sel"
        Param(32).Tipo = DbType.Boolean
        Param(32).Valor = CBCodPedMan01AgrVlrSel.Checked

        ' Second PedMan group. Its columns are filled from the controls whose names end in 02,
        ' independently of the first group.
        Param(33).Campo = "PedManUsr02"
        Param(33).Tipo = DbType.String
        Param(33).Valor = CodPedMan02.Text
        Param(34).Campo = "PedManUsr02Obg"
        Param(34).Tipo = DbType.Boolean
        Param(34).Valor = CBCodPedMan02Obg.Checked
        Param(35).Campo = "PedManUsr02Agr"
        Param(35).Tipo = DbType.Boolean
        Param(35).Valor = CBCodPedMan02AgrVlr.Checked
        Param(36).Campo = "PedManUsr02Sel"
        Param(36).Tipo = DbType.Boolean
        Param(36).Valor = CBCodPedMan02AgrVlrSel.Checked

        ' Same index-as-Double rule as ObgOrdClb: entry 0 stores 0, and no selection stores -1.
        Param(37).Campo = "ObgPedTrb"
        Param(37).Tipo = DbType.Double
        Param(37).Valor = CBPedManCampoObg.SelectedIndex
        Param(38).Campo = "SolPedMan"
        Param(38).Tipo = DbType.Boolean
        Param(38).Valor = CBPedManSolictObrigatorio.Checked

        ' LBGrauUrgenciaPedMan fills CriPts01 to CriPts04. Keys F1651, F1652, F1653 and F1667 give
        ' the defaults to discard.
        Param(39).Campo = "CriPts01"
        Param(39).Tipo = DbType.String
        If (LBGrauUrgenciaPedMan.Items(0) <> "") AndAlso (LBGrauUrgenciaPedMan.Items(0) <> Funcoes.LoadString("F1651")) Then
            Param(39).Valor = LBGrauUrgenciaPedMan.Items(0)
        Else
            Param(39).Valor = ""
        End If

        Param(40).Campo = "CriPts02"
        Param(40).Tipo = DbType.String
        If (LBGrauUrgenciaPedMan.Items(1) <> "") AndAlso (LBGrauUrgenciaPedMan.Items(1) <> Funcoes.LoadString("F1652")) Then
            Param(40).Valor = LBGrauUrgenciaPedMan.Items(1)
        Else
            Param(40).Valor = ""
        End If

        Param(41).Campo = "CriPts03"
        Param(41).Tipo = DbType.String
        If (LBGrauUrgenciaPedMan.Items(2) <> "") AndAlso (LBGrauUrgenciaPedMan.Items(2) <> Funcoes.LoadString("F1653")) Then
            Param(41).Valor = LBGrauUrgenciaPedMan.Items(2)
        Else
            Param(41).Valor = ""
        End If

        Param(42).Campo = "CriPts04"
        Param(42).Tipo = DbType.String
        If (LBGrauUrgenciaPedMan.Items(3) <> "") AndAlso (LBGrauUrgenciaPedMan.Items(3) <> Funcoes.LoadString("F1667")) Then
            Param(42).Valor = LBGrauUrgenciaPedMan.Items(3)
        Else
            Param(42).Valor = ""
        End If

        ' Each Enc group writes a code text and two flags. The two groups use parallel column
        ' names ending in 01_ and 02_.
        Param(43).Campo = "EncUsr01_"
        Param(43).Tipo = DbType.String
        Param(43).Valor = CodEnc1.Text
        Param(44).Campo = "FlgEnc01_"
        Param(44).Tipo = DbType.Boolean
        Param(44).Valor = CBCodEnc1.Checked
        Param(45).Campo = "FlgVlr01_"
        Param(45).Tipo = DbType.Boolean
        Param(45).Valor = CBVlrEnc1.Checked

        Param(46).Campo = "EncUsr02_"
        Param(46).Tipo = DbType.String
        Param(46).Valor = CodEnc2.Text
        Param(47).Campo = "FlgEnc02_"
        Param(47).Tipo = DbType.Boolean
        Param(47).Valor = CBCodEnc2.Checked
        Param(48).Campo = "FlgVlr02_"
        Param(48).Tipo = DbType.Boolean
        Param(48).Valor = CBVlrEnc2.Checked
        ' Param(49) fills the last slot of the array declared above, so all fifty parameters are
        ' set before the update.
        Param(49).Campo = "ObsOutPedCmp"
        Param(49).Tipo = DbType.Boolean
        Param(49).Valor = CBPedidosCmpObservacoes.Checked

        ' All fifty values go to the Options table in one BDActualizar call with an empty
        ' condition string. The web stage below runs only when this call returns True, so a failed
        ' Options write leaves WebOpcoes untouched and makes the method return False.
        If Funcoes.BDActualizar("Options", Param, String.Empty) Then
            ' WebOpcoes is synchronised only when Propriedades.MotorBD equals "SQL". For any other
            ' value, the method returns True after the Options write alone.
            If Propriedades.MotorBD = "SQL" Then
                ' The table is read once into a DataSet, and every option below is looked up in
                ' that in-memory copy, so writes made during this pass are not seen by later
                ' lookups. Using disposes the DataSet on every exit, including the early Return
                ' from the Catch.
                Using TabWO As DataSet = Funcoes.BDSelect("SELECT NomeOpcao, ValorOpca FROM WebOpcoes")
                    ' When no table comes back, the whole web stage is skipped and the method
                    ' still returns True.
                    If TabWO.Tables.Count <> 0 Then
                        ' An exception from any lookup, update or insert stops the stage at that
                        ' option. Options processed before it stay written, and Options was saved
                        ' before this point, so False from the Catch can follow a partial save.
                        Try
                            Dim NomeOpc As String
                            ' Holds the rows Select returns for the current name. It is reassigned
                            ' for each option, and an empty array means the name was absent when
                            ' the table was read.
                            Dim NewLine() As DataRow
                            ' Both name and value are sent on update and on insert. An update
                            ' therefore also rewrites NomeOpcao with the same text it filtered on.
                            ParamAud(0).Campo = "NomeOpcao"
                            ParamAud(0).Tipo = DbType.String
                            ParamAud(1).Campo = "ValorOpca"
                            ParamAud(1).Tipo = DbType.String

                            ' Every block below runs the same upsert. It sets the name and the
                            ' check box's "True" or "False" text, finds matching rows in the
                            ' cached table, and updates when the stored value is null or differs
                            ' ignoring case. It inserts when no row matched, and sends nothing
                            ' when the stored value already matches.
                            NomeOpc = "OT-EXECUTAR"
                            ParamAud(0).Valor = NomeOpc
                            ' Boolean.ToString gives "True" or "False". The stored text is
                            ' compared after ToUpper, so a stored "TRUE" with the box checked
                            ' counts as equal and is not rewritten.
                            ParamAud(1).Valor = CBMWWWEBEstadoExecutar.Checked.ToString()
                            ' DataTable.Select takes a filter expression with the name between
                            ' single quotes. This works because none of the literal names used
                            ' here contains a quote character.
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            ' Only the first matching row's value is compared. The update itself
                            ' is issued with a condition on the name alone.
                            If NewLine.Length <> 0 Then
                                ' IsNull short-circuits the OrElse, so a DBNull value always
                                ' triggers an update. The second operand's own not-null test
                                ' repeats what OrElse already ensures before ToString runs.
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            ' This runs on the same NewLine array after the update branch, so each
                            ' option gets exactly one outcome: update, insert, or no write.
                            ' Example: with no OT-EXECUTAR row in the cache and the box unchecked,
                            ' a row with that name and "False" is inserted.
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-ASSI-EXE-VIS takes CBMWWWEBEstadoExecutarVis. Example: a cached
                            ' "false" with an unchecked box compares as "FALSE" against "FALSE",
                            ' so no update is sent.
                            NomeOpc = "OT-ASSI-EXE-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBEstadoExecutarVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-ASSI-EXE-OBG takes CBMWWWEBEstadoExecutarObg. Nothing here links
                            ' it to the -VIS option above, so each value follows its own check box
                            ' even when the two disagree.
                            NomeOpc = "OT-ASSI-EXE-OBG"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBEstadoExecutarObg.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-APROVAR takes CBMWWWEBEstadoAprovar. Example: a stored "True"
                            ' with the box now cleared compares "TRUE" against "FALSE", so the row
                            ' is updated to "False".
                            NomeOpc = "OT-APROVAR"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBEstadoAprovar.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-ASSI-APR-VIS takes CBMWWWEBEstadoAprovarVis. A row whose
                            ' ValorOpca is DBNull is rewritten on every save until it holds a
                            ' value.
                            NomeOpc = "OT-ASSI-APR-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBEstadoAprovarVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-ASSI-APR-OBG takes CBMWWWEBEstadoAprovarObg and is saved
                            ' independently of its -VIS partner.
                            NomeOpc = "OT-ASSI-APR-OBG"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBEstadoAprovarObg.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-MRKTRFALL-VI takes CBMWWWEBOTVerTarefas. Select must find a row
                            ' under this spelling; a row stored under any other spelling counts as
                            ' absent, and a new row is inserted.
                            NomeOpc = "OT-MRKTRFALL-VI"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTVerTarefas.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-RESP-VIS takes CBMWWWEBOTResponsavelVis. Like every block, it
                            ' reads from the TabWO snapshot taken before the first write of this
                            ' pass.
                            NomeOpc = "OT-RESP-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTResponsavelVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-DOCUMENT-VIS takes CBMWWWEBOTDocumentosVis. Example: with no such
                            ' row cached, NewLine is empty, the update branch is skipped, and
                            ' BDInserir adds the name with the box's text.
                            NomeOpc = "OT-DOCUMENT-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTDocumentosVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-SISTEMA-VIS takes CBMWWWEBOTSistemaVis. Every ValorOpca written
                            ' in this stage comes from a check box's Checked state; no other kind
                            ' of control feeds these values.
                            NomeOpc = "OT-SISTEMA-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTSistemaVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-OBJETO-VIS takes CBMWWWEBOTObjectoVis. The box is spelled Objecto
                            ' while the option uses OBJETO, so renaming either one means keeping
                            ' this pairing by hand.
                            NomeOpc = "OT-OBJETO-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTObjectoVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-PLANEADO-VIS takes CBMWWWEBOTPlaneadoVis. An exception here or in
                            ' any later block leaves the earlier options already written.
                            NomeOpc = "OT-PLANEADO-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTPlaneadoVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-WRKREQ-VIS takes CBMWWWEBOTPedManVis. The option name and the
                            ' check box name are worded differently, so only this block fixes the
                            ' pairing.
                            NomeOpc = "OT-WRKREQ-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTPedManVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-WRKREQ-OBG takes CBMWWWEBOTPedManObg and is written whatever
                            ' OT-WRKREQ-VIS holds.
                            NomeOpc = "OT-WRKREQ-OBG"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTPedManObg.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-CMPNENT-VIS takes CBMWWWEBOTOrgaoVis. A stored value such as
                            ' "yes" never equals "TRUE" or "FALSE" after ToUpper, so it is
                            ' overwritten with the box's state.
                            NomeOpc = "OT-CMPNENT-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTOrgaoVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-SYMPTOM-VIS takes CBMWWWEBOTSintomaVis. The Options column
                            ' ObgSintom, saved earlier from CBOTSintoma, is a different setting
                            ' and is not consulted here.
                            NomeOpc = "OT-SYMPTOM-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTSintomaVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-CAUSE-VIS takes CBMWWWEBOTCausaVis, separate from ObgCausa_ saved
                            ' to Options from CBOTCausa.
                            NomeOpc = "OT-CAUSE-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTCausaVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-PRFRMED-VIS takes CBMWWWEBOTRealizadoVis.
                            NomeOpc = "OT-PRFRMED-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTRealizadoVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-MANHRS-VIS takes CBMWWWEBOTMaoObraVis. It is separate from
                            ' OT-MO-TempoReal further down, which takes a different check box.
                            NomeOpc = "OT-MANHRS-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTMaoObraVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-STOCKIT-VIS takes CBMWWWEBOTArtigosVis.
                            NomeOpc = "OT-STOCKIT-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTArtigosVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-OTHERS-VIS takes CBMWWWEBOTOutrosVis.
                            NomeOpc = "OT-OTHERS-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTOutrosVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-USER1-VIS takes CBMWWWEBOTCod01Vis. The code text saved to
                            ' Options as OtsUsr01_ is not checked here, so this value is stored
                            ' even when that text is empty.
                            NomeOpc = "OT-USER1-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTCod01Vis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-USER2-VIS takes CBMWWWEBOTCod02Vis, the second of the pair, with
                            ' the same independence from OtsUsr02_.
                            NomeOpc = "OT-USER2-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTCod02Vis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-URGENCIA-VIS takes CBMWWWEBOTGrauUrgenciaVis. The
                            ' LBGrauUrgenciaOT entries saved as CriClb01 to CriClb04 do not affect
                            ' it.
                            NomeOpc = "OT-URGENCIA-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBOTGrauUrgenciaVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' OT-MO-TempoReal takes CBMWWWEBRegHH. It is the last OT- option; the
                            ' PT- options follow.
                            NomeOpc = "OT-MO-TempoReal"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBRegHH.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-FILTER-FMEA takes CBMWWWEBPedManFMEA. From here the PT- options
                            ' read the CBMWWWEBPedMan check boxes.
                            NomeOpc = "PT-FILTER-FMEA"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManFMEA.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-URGENCIA-VIS takes CBMWWWEBPedManGrauUrgenciaVis. It is a
                            ' separate row from OT-URGENCIA-VIS because the names differ.
                            NomeOpc = "PT-URGENCIA-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManGrauUrgenciaVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-REQ-ORCA-VIS takes CBMWWWEBPedManOrcamentoVis.
                            NomeOpc = "PT-REQ-ORCA-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManOrcamentoVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-DESCRICAO-VI takes CBMWWWEBPedManDescricaoVis. It pairs by name
                            ' with PT-DESCRICAO-OB, but each is written from its own box.
                            NomeOpc = "PT-DESCRICAO-VI"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManDescricaoVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-DESCRICAO-OB takes CBMWWWEBPedManDescricaoObg. It can be stored
                            ' as "True" while the -VI option above is "False".
                            NomeOpc = "PT-DESCRICAO-OB"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManDescricaoObg.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-INT-EXT-VIS takes CBMWWWEBPedManSolicitanteVis.
                            ' CBPedManSolictObrigatorio, saved to Options as SolPedMan, is a
                            ' different control.
                            NomeOpc = "PT-INT-EXT-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManSolicitanteVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-OBJETO-VIS takes CBMWWWEBPedManObjectoVis and has its own row,
                            ' apart from OT-OBJETO-VIS.
                            NomeOpc = "PT-OBJETO-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManObjectoVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-SISTEMA-VIS takes CBMWWWEBPedManSistemaVis.
                            NomeOpc = "PT-SISTEMA-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManSistemaVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-PERF-USER-VI takes CBMWWWEBPedManInterventorVis.
                            NomeOpc = "PT-PERF-USER-VI"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManInterventorVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-PERF-USER-OB takes CBMWWWEBPedManInterventorObg, independent of
                            ' the -VI option.
                            NomeOpc = "PT-PERF-USER-OB"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManInterventorObg.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-REG-FUNC-VIS takes CBMWWWEBPedManRegistoVis.
                            NomeOpc = "PT-REG-FUNC-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManRegistoVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-ORG-VISIVEL takes CBMWWWEBPedManOrgaoVis. This name and the five
                            ' after it end in VISIVEL or OBRIG rather than -VIS or -OB. The match
                            ' is on the literal name, so the spelling must stay as stored.
                            NomeOpc = "PT-ORG-VISIVEL"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManOrgaoVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-ORG-OBRIG takes CBMWWWEBPedManOrgaoObg.
                            NomeOpc = "PT-ORG-OBRIG"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManOrgaoObg.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-SIN-VISIVEL takes CBMWWWEBPedManSintomaVis.
                            NomeOpc = "PT-SIN-VISIVEL"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManSintomaVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-SIN-OBRIG takes CBMWWWEBPedManSintomaObg.
                            NomeOpc = "PT-SIN-OBRIG"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManSintomaObg.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-CAU-VISIVEL takes CBMWWWEBPedManCausaVis.
                            NomeOpc = "PT-CAU-VISIVEL"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManCausaVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-CAU-OBRIG takes CBMWWWEBPedManCausaObg.
                            NomeOpc = "PT-CAU-OBRIG"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManCausaObg.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-DOCUMENT-VIS takes CBMWWWEBPedManDocumentosVis, separate from
                            ' OT-DOCUMENT-VIS.
                            NomeOpc = "PT-DOCUMENT-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManDocumentosVis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-USER1-VIS takes CBMWWWEBPedManCod01Vis. It is stored whatever
                            ' text is in PedManUsr01.
                            NomeOpc = "PT-USER1-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManCod01Vis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' PT-USER2-VIS takes CBMWWWEBPedManCod02Vis.
                            NomeOpc = "PT-USER2-VIS"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBPedManCod02Vis.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                            ' MAT-NAOREQSAIDA takes CBMWWWEBMateriaisReqSaida and is the last
                            ' option. The box's state is written as it stands, with no inversion
                            ' between box and option.
                            NomeOpc = "MAT-NAOREQSAIDA"
                            ParamAud(0).Valor = NomeOpc
                            ParamAud(1).Valor = CBMWWWEBMateriaisReqSaida.Checked.ToString()
                            NewLine = TabWO.Tables(0).Select("NomeOpcao = '" & NomeOpc & "'")
                            If NewLine.Length <> 0 Then
                                If NewLine(0).IsNull("ValorOpca") _
                                    OrElse ((Not NewLine(0).IsNull("ValorOpca")) AndAlso NewLine(0)("ValorOpca").ToString().ToUpper() <> ParamAud(1).Valor.ToString().ToUpper()) Then
                                    Funcoes.BDActualizar("WebOpcoes", ParamAud, "NomeOpcao = '" & NomeOpc & "'")
                                End If
                            End If
                            If NewLine.Length = 0 Then Funcoes.BDInserir("WebOpcoes", ParamAud)

                        Catch ex As Exception

                            ' An exception in the web stage is reported through an ObsaRen.Erro
                            ' dialog showing ex.Message, with the product taken from
                            ' Principal.Produto. ShowDialog blocks until the user closes it, and
                            ' only then does the method return False.
                            Dim Tb As New ObsaRen.Erro

                            Tb.Produto = Principal.Produto
                            Tb.CodErro.Text = ex.Message
                            Tb.ShowDialog()
                            ret = False
                            Return ret

                        End Try
                    End If
                    ' Clear empties the DataSet's tables before Using disposes it. It runs whether
                    ' or not a table came back, but not after an exception, because the Catch
                    ' returns first.
                    TabWO.Clear()
                End Using
            End If
            ' Reached after a successful Options write, whether or not the web stage ran, and
            ' regardless of what the individual WebOpcoes calls returned.
            ret = True
        Else
            ' BDActualizar reported failure for Options, so no web option is read or written.
            ret = False
        End If
        ' Single exit for every path except the Catch, which returns False itself.
        Return ret
    End Function
End Class
