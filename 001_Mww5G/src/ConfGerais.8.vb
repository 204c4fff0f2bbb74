' Saves the general settings form to the database. GravarConfGerais validates the inputs, copies
' control values into named, typed parameters and writes them to the Options table in one update.
' It then rewrites the work-order title template and the manual-request title when they were
' edited, and stores a code-point flag in Propriedades. On the SQL engine it also recomputes the
' stored average cost of zero-stock articles and lots when the cost checkbox changed.
' GravarOTTitulo splits the rich-text title into ordered literal-text and bracketed-parameter
' pieces and replaces the CalibraTitulo rows with them, driven by the form's TituloOTAlterado
' flag.
Imports ObsaRen
Imports WinCtrl
Imports ObsaRen.MwwCtrls
Imports Microsoft.Win32
Imports System.Security.AccessControl

Partial Public Class ConfGerais
  Inherits Form

  ''' <summary>
  ''' Returns False without any database write when ValidarDados fails. Otherwise it returns True
  ''' after the writes, which run in a fixed order: Options first, then the title tables, then the
  ''' cost recomputation. A failure partway through leaves the earlier writes in place.
  ''' </summary>
  Public Function GravarConfGerais() As Boolean
    ' An upper bound of 105 gives 106 slots, indexed 0 to 105, and the whole array goes to
    ' BDActualizar. Adding a setting means raising this bound and filling the next index.
    Dim tPars(105) As Functions.Param

    '### VLD(DADOS) ###
    If ValidarDados() = True Then
      '### REPOSIT? ###
      tPars(0).Campo = "FlgFilDoc" : tPars(0).Tipo = DbType.Boolean : tPars(0).Valor = CBLocDocumentos.Checked
      tPars(1).Campo = "LocFilDoc" : tPars(1).Tipo = DbType.String : tPars(1).Valor = LocDocumentos.Text
      tPars(2).Campo = "FlgFilImg" : tPars(2).Tipo = DbType.Boolean : tPars(2).Valor = CBLocImagens.Checked
      tPars(3).Campo = "LocFilImg" : tPars(3).Tipo = DbType.String : tPars(3).Valor = LocImagens.Text
      tPars(4).Campo = "LocFilPrg" : tPars(4).Tipo = DbType.String : tPars(4).Valor = LocFichPrograma.Text
      tPars(5).Campo = "FlgUltVer" : tPars(5).Tipo = DbType.Boolean : tPars(5).Valor = CBUltVersao.Checked
      tPars(6).Campo = "FlgActDir" : tPars(6).Tipo = DbType.Boolean : tPars(6).Valor = CBBloquearUtilizador.Checked
      tPars(7).Campo = "NamActDir" : tPars(7).Tipo = DbType.String : tPars(7).Valor = Dominio.Text
      '### SEGURANÇA ###
      tPars(8).Campo = "FlgAudLog" : tPars(8).Tipo = DbType.Boolean : tPars(8).Valor = CBRegAlteracoes.Checked
      tPars(9).Campo = "ChgAudLog" : tPars(9).Tipo = DbType.Boolean : tPars(9).Valor = CBMotAlteracoes.Checked
      tPars(10).Campo = "FlgTmpIdl" : tPars(10).Tipo = DbType.Boolean : tPars(10).Valor = CBTempoInatividade.Checked
      ' Numeric settings like this pass the raw Text, and the declared DbType.Double tells the
      ' data layer how to treat it. A value that will not parse is therefore a problem for the
      ' data layer, not for this line.
      tPars(11).Campo = "MinTmpIdl" : tPars(11).Tipo = DbType.Double : tPars(11).Valor = MinTempoInatividade.Text
      '### EMPRESA ###
      tPars(12).Campo = "NomCmlEmp" : tPars(12).Tipo = DbType.String : tPars(12).Valor = NomComercial.Text
      tPars(13).Campo = "NroCtbEmp" : tPars(13).Tipo = DbType.String : tPars(13).Valor = NIF.Text
      tPars(14).Campo = "EndEmpres" : tPars(14).Tipo = DbType.String : tPars(14).Valor = Morada.Text
      tPars(15).Campo = "CodPstEmp" : tPars(15).Tipo = DbType.String : tPars(15).Valor = CodPostal.Text
      tPars(16).Campo = "LclEmpres" : tPars(16).Tipo = DbType.String : tPars(16).Valor = Localidade.Text
      tPars(17).Campo = "CidEmpres" : tPars(17).Tipo = DbType.String : tPars(17).Valor = Cidade.Text
      tPars(18).Campo = "TelEmpres" : tPars(18).Tipo = DbType.String : tPars(18).Valor = Telefone.Text
      tPars(19).Campo = "FaxEmpres" : tPars(19).Tipo = DbType.String : tPars(19).Valor = Fax.Text
      tPars(20).Campo = "Email_Emp" : tPars(20).Tipo = DbType.String : tPars(20).Valor = Mail.Text
      tPars(21).Campo = "WebUrlEmp" : tPars(21).Tipo = DbType.String : tPars(21).Valor = PaginaWeb.Text
      tPars(22).Campo = "PasEmpres" : tPars(22).Tipo = DbType.String : tPars(22).Valor = Pais.Text
      tPars(23).Campo = "ObsEmpres" : tPars(23).Tipo = DbType.String : tPars(23).Valor = Observacoes.Text
      '### MÃO-DE-OBRA ###
      tPars(24).Campo = "CodHorTrb" : tPars(24).Tipo = DbType.String : tPars(24).Valor = CodHorTrab.Tag
      ' Time-only text is prefixed with today's date so IsDate can judge it and the DateTime gets
      ' a full value. Unparseable text falls back to a fixed hour. For example, '7:30' stores
      ' today plus 7:30, while 'abc' stores today plus 08:00.
      tPars(25).Campo = "HorIniTrb" : tPars(25).Tipo = DbType.DateTime : tPars(25).Valor = If(IsDate(CStr(Now.Date) & " " & HoraInicio.Text), CStr(Now.Date) & " " & HoraInicio.Text, CStr(Now.Date) & " 08:00")
      tPars(26).Campo = "HorFimTrb" : tPars(26).Tipo = DbType.DateTime : tPars(26).Valor = If(IsDate(CStr(Now.Date) & " " & HoraFim.Text), CStr(Now.Date) & " " & HoraFim.Text, CStr(Now.Date) & " 17:00")
      tPars(27).Campo = "HorIniAlm" : tPars(27).Tipo = DbType.DateTime : tPars(27).Valor = If(IsDate(CStr(Now.Date) & " " & HoraInicioAlmoco.Text), CStr(Now.Date) & " " & HoraInicioAlmoco.Text, CStr(Now.Date) & " 12:00")
      tPars(28).Campo = "HorFimAlm" : tPars(28).Tipo = DbType.DateTime : tPars(28).Valor = If(IsDate(CStr(Now.Date) & " " & HoraFimAlmoco.Text), CStr(Now.Date) & " " & HoraFimAlmoco.Text, CStr(Now.Date) & " 17:00")
      tPars(29).Campo = "FlgRegPnt" : tPars(29).Tipo = DbType.Boolean : tPars(29).Valor = CBRegPonto.Checked
      tPars(30).Campo = "FlgFimTrb" : tPars(30).Tipo = DbType.Boolean : tPars(30).Valor = CBRegAutoHH.Checked
      '### ORDENS DE TRABALHO ###
      tPars(31).Campo = "ObjClassA" : tPars(31).Tipo = DbType.Double : tPars(31).Valor = ClasseObjA.Text
      tPars(32).Campo = "ObjClassB" : tPars(32).Tipo = DbType.Double : tPars(32).Valor = ClasseObjB.Text
      tPars(33).Campo = "ObjClassC" : tPars(33).Tipo = DbType.Double : tPars(33).Valor = ClasseObjC.Text
      tPars(34).Campo = "CodTipClb" : tPars(34).Tipo = DbType.Boolean : tPars(34).Valor = CBOTPrefixo.Checked
      tPars(35).Campo = "FlgOrdClb" : tPars(35).Tipo = DbType.Boolean : tPars(35).Valor = CBOTBloquearCodOT.Checked
      tPars(36).Campo = "FlgRegPro" : tPars(36).Tipo = DbType.Boolean : tPars(36).Valor = CBOTRegProgramado.Checked
      tPars(37).Campo = "PctDiaAlm" : tPars(37).Tipo = DbType.Double : tPars(37).Valor = OTAlarmeSistematicasAmarelo.Text
      tPars(38).Campo = "FlgDiaAlm" : tPars(38).Tipo = DbType.Boolean : tPars(38).Valor = CBOTAlarmeSistematicasUNAmarelo.SelectedIndex
      tPars(39).Campo = "NroDiaAlm" : tPars(39).Tipo = DbType.Double : tPars(39).Valor = OTAlarmeNaoSistematicasAmarelo.Text
      tPars(40).Campo = "PctDiaLrj" : tPars(40).Tipo = DbType.Double : tPars(40).Valor = OTAlarmeSistematicasLaranja.Text
      tPars(41).Campo = "FlgDiaLrj" : tPars(41).Tipo = DbType.Boolean : tPars(41).Valor = CBOTAlarmeSistematicasUNLaranja.SelectedIndex
      tPars(42).Campo = "NroDiaLrj" : tPars(42).Tipo = DbType.Double : tPars(42).Valor = OTAlarmeNaoSistematicasLaranja.Text
      ' FlgEmiClb here and FlgDatReg two lines below store the combo's SelectedIndex as a Double.
      ' The saved number is the item's position in the list, so reordering the combo's items
      ' changes the meaning of values already saved.
      tPars(43).Campo = "FlgEmiClb" : tPars(43).Tipo = DbType.Double : tPars(43).Valor = CBDataEmissao.SelectedIndex
      tPars(44).Campo = "FlgDatEmi" : tPars(44).Tipo = DbType.Boolean : tPars(44).Valor = CBOTDataEmissao.Checked
      tPars(45).Campo = "FlgDatReg" : tPars(45).Tipo = DbType.Double : tPars(45).Valor = CBDataReg.SelectedIndex
      tPars(46).Campo = "FlgDatEnc" : tPars(46).Tipo = DbType.Boolean : tPars(46).Valor = CBOTDataEncerramento.Checked
      tPars(47).Campo = "NroHorOt1" : tPars(47).Tipo = DbType.Double : tPars(47).Valor = OTCritico.Text
      tPars(48).Campo = "NroHorOt2" : tPars(48).Tipo = DbType.Double : tPars(48).Valor = OTPrioritario.Text
      tPars(49).Campo = "NroHorOt3" : tPars(49).Tipo = DbType.Double : tPars(49).Valor = OTUrgente.Text
      tPars(50).Campo = "NroHorOt4" : tPars(50).Tipo = DbType.Double : tPars(50).Valor = OTNormal.Text
      tPars(51).Campo = "DscOrdClb" : tPars(51).Tipo = DbType.Boolean : tPars(51).Valor = CBOTTitulo.Checked
      tPars(52).Campo = "FlgSugFim" : tPars(52).Tipo = DbType.Boolean : tPars(52).Valor = CBOTRegFuncSug.Checked
      tPars(53).Campo = "FlgRegFim" : tPars(53).Tipo = DbType.Boolean : tPars(53).Valor = CBOTRegFunc.Checked
      tPars(54).Campo = "FunCnrSis" : tPars(54).Tipo = DbType.Boolean : tPars(54).Valor = CBOTFuncSist.Checked
      tPars(55).Campo = "ConOrdClb" : tPars(55).Tipo = DbType.Boolean : tPars(55).Valor = CBOTEncerrar.Checked
      tPars(56).Campo = "NroOrdClb" : tPars(56).Tipo = DbType.Double : tPars(56).Valor = OTEncerrarDias.Text
      '### PEDIDOS MANUT ###
      tPars(57).Campo = "DatAltPed" : tPars(57).Tipo = DbType.Boolean : tPars(57).Valor = CBPedidosManDataAlterada.Checked
      tPars(58).Campo = "NowPedMan" : tPars(58).Tipo = DbType.Boolean : tPars(58).Valor = CBPedidosManDataActual.Checked
      ' This combo feeds two flags. Index 0 sets AprPedMan, and index 1 sets FunAprPed on the next
      ' line. Any other index, including -1 for no selection, stores False in both.
      tPars(59).Campo = "AprPedMan" : tPars(59).Tipo = DbType.Boolean : tPars(59).Valor = (CBPedidosManAprovar.SelectedIndex = 0)
      tPars(60).Campo = "FunAprPed" : tPars(60).Tipo = DbType.Boolean : tPars(60).Valor = (CBPedidosManAprovar.SelectedIndex = 1)
      tPars(61).Campo = "ClbPedMan" : tPars(61).Tipo = DbType.Boolean : tPars(61).Valor = CBPedidosManSemOT.Checked
      tPars(62).Campo = "FunClbPed" : tPars(62).Tipo = DbType.Boolean : tPars(62).Valor = CBPedidosManInfoOT.Checked
      tPars(63).Campo = "VerTrfClb" : tPars(63).Tipo = DbType.Boolean : tPars(63).Valor = CBPedidosManVerificarOT.Checked
      tPars(64).Campo = "ConPedMan" : tPars(64).Tipo = DbType.Boolean : tPars(64).Valor = CBPedidosManConcluir.Checked
      tPars(65).Campo = "NroConPed" : tPars(65).Tipo = DbType.Double : tPars(65).Valor = PedidosManDiasConclusao.Text
      tPars(66).Campo = "GraSatPed" : tPars(66).Tipo = DbType.Boolean : tPars(66).Valor = CBPedidosManGrauSatisf.Checked
      tPars(67).Campo = "ConNewPed" : tPars(67).Tipo = DbType.Boolean : tPars(67).Valor = CBPedidosManObrigaConcluir.Checked
      tPars(68).Campo = "DscPedTrb" : tPars(68).Tipo = DbType.Boolean : tPars(68).Valor = CBPedidosManTitulo.Checked
      tPars(69).Campo = "CodObjNiv" : tPars(69).Tipo = DbType.Boolean : tPars(69).Valor = CBPedidosManObjNivel.Checked
      tPars(70).Campo = "NroHorEme" : tPars(70).Tipo = DbType.Double : tPars(70).Valor = Emergencia.Text
      tPars(71).Campo = "NroHorUrg" : tPars(71).Tipo = DbType.Double : tPars(71).Valor = Urgencia.Text
      tPars(72).Campo = "NroHorNor" : tPars(72).Tipo = DbType.Double : tPars(72).Valor = Normal.Text
      '### ARTIGOS ###
      tPars(73).Campo = "CodClasse" : tPars(73).Tipo = DbType.Double : tPars(73).Valor = NClasse.Value
      tPars(74).Campo = "CodFamlia" : tPars(74).Tipo = DbType.Double : tPars(74).Valor = NFamilia.Value
      tPars(75).Campo = "CodSubFml" : tPars(75).Tipo = DbType.Double : tPars(75).Valor = NSubFamilia.Value
      tPars(76).Campo = "NroSeqArt" : tPars(76).Tipo = DbType.Double : tPars(76).Valor = NSeqCodArtigo.Value
      tPars(77).Campo = "FlgCodArt" : tPars(77).Tipo = DbType.Boolean : tPars(77).Valor = CBRecodificarArtigo.Checked
      tPars(78).Campo = "FlgExsCst" : tPars(78).Tipo = DbType.Boolean : tPars(78).Valor = CBMateriaisCustoArtigo.Checked
      tPars(79).Campo = "CstMesArt" : tPars(79).Tipo = DbType.Boolean : tPars(79).Valor = CBMateriaisCustoMestreArtigos.Checked
      ' The rubric codes here, and the other Tag-based lines, store the control's Tag rather than
      ' its displayed Text. The saved code therefore does not depend on what the box shows.
      tPars(80).Campo = "RubEntrda" : tPars(80).Tipo = DbType.String : tPars(80).Valor = CodRubEntradas.Tag
      '### DOCUMENTOS DE CUSTO ###
      tPars(81).Campo = "TipDocSda" : tPars(81).Tipo = DbType.Double : If CMDocCustoSaidasUm.Checked Then tPars(81).Valor = 0 Else If CMDocCustoSaidasUltimo.Checked Then tPars(81).Valor = 1 Else If CMDocCustoSaidasNenhum.Checked Then tPars(81).Valor = 2
      ' The slot above maps the three radio buttons to 0, 1 and 2 in that order. CodDocSda is
      ' taken from the form member CodIntDocCusto rather than from a control.
      tPars(82).Campo = "CodDocSda" : tPars(82).Tipo = DbType.String : tPars(82).Valor = CodIntDocCusto
      tPars(83).Campo = "RubSaida_" : tPars(83).Tipo = DbType.String : tPars(83).Valor = CodRubSaidas.Tag
      '### CLASSIFICAﾃグ ARTIGOS ###
      tPars(84).Campo = "ArtClassA" : tPars(84).Tipo = DbType.Double : tPars(84).Valor = ClasseArtigoA.Text
      tPars(85).Campo = "ArtClassB" : tPars(85).Tipo = DbType.Double : tPars(85).Valor = ClasseArtigoB.Text
      tPars(86).Campo = "ArtClassC" : tPars(86).Tipo = DbType.Double : tPars(86).Valor = ClasseArtigoC.Text
      '### PEDIDOS DE MATERIAIS ###
      tPars(87).Campo = "AprPedMat" : tPars(87).Tipo = DbType.Boolean : tPars(87).Valor = CBPedidosMatAprovar.Checked
      tPars(88).Campo = "ConPedMat" : tPars(88).Tipo = DbType.Boolean : tPars(88).Valor = CBPedidosMatConcluir.Checked
      tPars(89).Campo = "NroPedMat" : tPars(89).Tipo = DbType.Double : tPars(89).Valor = PedidosMatDiasConclusao.Text
      tPars(90).Campo = "ArzPedMat" : tPars(90).Tipo = DbType.Boolean : tPars(90).Valor = CBPedidosMatArmazem.Checked
      tPars(91).Campo = "EncPrepar" : tPars(91).Tipo = DbType.Boolean : tPars(91).Valor = CBEncomendaPreparacao.Checked
      tPars(92).Campo = "UltLclEnt" : tPars(92).Tipo = DbType.Boolean : tPars(92).Valor = CBEncomendaLocalEntrega.Checked
      tPars(93).Campo = "FlgVlrEnc" : tPars(93).Tipo = DbType.Boolean : tPars(93).Valor = CBEncomendaCustos.Checked
      '### PEDIDOS DE COMPRAS ###
      tPars(94).Campo = "AprPedCmp" : tPars(94).Tipo = DbType.Boolean : tPars(94).Valor = CBPedidosCmpAprovar.Checked
      tPars(95).Campo = "ConPedCmp" : tPars(95).Tipo = DbType.Boolean : tPars(95).Valor = CBPedidosCmpConcluir.Checked
      tPars(96).Campo = "NroPedCmp" : tPars(96).Tipo = DbType.Double : tPars(96).Valor = PedidosCmpDiasConclusao.Text
      tPars(97).Campo = "CodTipCst" : tPars(97).Tipo = DbType.Boolean : tPars(97).Valor = CBCusto.Checked
      tPars(98).Campo = "CodTaxIva" : tPars(98).Tipo = DbType.Double : tPars(98).Valor = TXIVA.Text
      '### SERVIﾃ⑯S ###
      tPars(99).Campo = "NroAutSrv" : tPars(99).Tipo = DbType.Boolean : tPars(99).Valor = CBRegONumAuto.Checked
      tPars(100).Campo = "NroSeqSrv" : tPars(100).Tipo = DbType.Double : tPars(100).Valor = NSeqRegO.Value
      tPars(101).Campo = "DocAutSrv" : tPars(101).Tipo = DbType.Boolean : tPars(101).Valor = CBRegONumSeq.Checked
      '### RUBRICAS ###
      tPars(102).Campo = "RubCombus" : tPars(102).Tipo = DbType.String : tPars(102).Valor = CodRubAbastecimentos.Tag
      tPars(103).Campo = "RubArtigo" : tPars(103).Tipo = DbType.String : tPars(103).Valor = CodRubArtigos.Tag
      tPars(104).Campo = "RubMaobra" : tPars(104).Tipo = DbType.String : tPars(104).Valor = CodRubHH.Tag
      tPars(105).Campo = "RubOutros" : tPars(105).Tipo = DbType.String : tPars(105).Valor = CodRubOutros.Tag

      '### GRAVAR BASE DADOS ###
      Funcoes.BDActualizar("Options", tPars, String.Empty)

      ' Each title template is rewritten only when its change flag is set, so an unchanged
      ' template keeps its rows. This includes the case where GravarOTTitulo would clear the table
      ' because CBOTTitulo is unchecked.
      If TituloOTAlterado = True Then GravarOTTitulo()
      ' The manual-request title is saved only for the three product codes listed. For any other
      ' product the change flag is ignored.
      If (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW") Then
        If TituloPedidoAlterado = True Then GravarPedidosManTitulo()
      End If

      '### PONTOS CODIGO ARTIGO ###
      Propriedades.PontosAutoCodArtigo = CBPontosArtigo.Checked

      '### CUSTOS ARTIGOS ###
      If CBMateriaisCustoArtigo.Tag <> CBMateriaisCustoArtigo.Checked Then
        ' Together with the Tag comparison above, this recomputation runs only when the checkbox's
        ' Checked state differs from its Tag value. Only the SQL engine is handled, so on other
        ' engines the stored costs stay as they are.
        If Propriedades.MotorBD = "SQL" Then

          Dim tSQL As String
          If CBMateriaisCustoArtigo.Checked = True Then
            ' Turning the option on gives each zero-stock article the total cost of its latest
            ' movement for the same warehouse and article with FlgCnsLid = 1, ordered by DatMovMto
            ' and then UltMovMto, both descending. OUTER APPLY keeps articles that have no such
            ' movement, and the NULL test then leaves their current cost untouched.
            tSQL = "UPDATE Artigos SET CstMedArt = B.CstTotArt" & _
            " FROM Artigos AS A OUTER APPLY (SELECT TOP 1 CstTotArt FROM Movimentos AS B WHERE B.CodArmaze = A.CodArmaze AND B.CodArtigo = A.CodArtigo AND B.FlgCnsLid = 1 ORDER BY DatMovMto DESC, UltMovMto DESC) AS B" & _
            " WHERE A.SldExsArt = 0 AND NOT B.CstTotArt IS NULL"
            Funcoes.BDActualizar(tSQL)

            ' Lots follow the same rule, with the lot code added to the match so each lot takes
            ' the cost of its own latest movement.
            tSQL = "UPDATE Lotes SET CstMedArt = B.CstTotArt" & _
            " FROM Lotes AS A OUTER APPLY (SELECT TOP 1 CstTotArt FROM Movimentos AS B WHERE B.CodArmaze = A.CodArmaze AND B.CodArtigo = A.CodArtigo AND B.CodLotArt = A.CodLotArt AND B.FlgCnsLid = 1 ORDER BY DatMovMto DESC, UltMovMto DESC) AS B" & _
            " WHERE A.SldExsArt = 0 AND NOT B.CstTotArt IS NULL"
            Funcoes.BDActualizar(tSQL)

          Else
            ' Turning the option off resets the average cost to 0 for zero-stock articles and then
            ' for zero-stock lots. Rows that still hold stock are untouched in both branches.
            tSQL = "UPDATE Artigos SET CstMedArt = 0 WHERE SldExsArt = 0"
            Funcoes.BDActualizar(tSQL)

            tSQL = "UPDATE Lotes SET CstMedArt = 0 WHERE SldExsArt = 0"
            Funcoes.BDActualizar(tSQL)

          End If


        End If
      End If

      Return True
    Else
      ' Assigning to the function name makes False the return value when End Function is reached.
      GravarConfGerais = False
    End If
  End Function

  ''' <summary>
  ''' Works as a full replace. The template is tokenised first, then all CalibraTitulo rows are
  ''' deleted and the pieces are inserted in list order. When CBOTTitulo is unchecked, the table is
  ''' only emptied.
  ''' </summary>
  Public Sub GravarOTTitulo()
    Dim tSQL As String = String.Empty
    ' tPTAux is the piece being built. Because it starts as an empty text piece, a title that
    ' begins with a token does not produce an empty text row.
    Dim tPTAux As New PTsTitulo With {.TipoTexto = PTsTitulo.TipTexto.Texto}
    Dim tPTs As New List(Of PTsTitulo)

    Dim tTitulo As String = RTBOTTitulo.Text
    If CBOTTitulo.Checked = True Then
      ' Consumes the string from the front: each pass either removes a whole known bracket token
      ' or moves one character into the current text piece. For example, 'OT [CodObjeto] x' yields
      ' text 'OT ', parameter CodObjeto, then text ' x'. An unknown bracket such as '[Foo]' is
      ' kept as literal text. The loop stops once the rest is blank, so trailing spaces are
      ' dropped.
      While Not String.IsNullOrWhiteSpace(tTitulo)
        If tTitulo.StartsWith("[DscTipTrb]") Then
          ' A parameter piece is added to the list as soon as it is created. A text piece is added
          ' only when a token ends it or after the loop, so pending text is always listed before
          ' the token that follows it.
          If Not String.IsNullOrEmpty(tPTAux.Texto) Then tPTs.Add(tPTAux)
          ' Only the leading token is removed from the remaining string, so later occurrences are
          ' parsed again.
          tPTAux = New PTsTitulo With {.TipoTexto = PTsTitulo.TipTexto.Parametro, .Parametro = "DscTipTrb"} : tPTs.Add(tPTAux) : tTitulo = tTitulo.Remove(0, "[DscTipTrb]".Length)
        ElseIf tTitulo.StartsWith("[CodObjeto]") Then
          If Not String.IsNullOrEmpty(tPTAux.Texto) Then tPTs.Add(tPTAux)
          tPTAux = New PTsTitulo With {.TipoTexto = PTsTitulo.TipTexto.Parametro, .Parametro = "CodObjeto"} : tPTs.Add(tPTAux) : tTitulo = tTitulo.Remove(0, "[CodObjeto]".Length)
        ElseIf tTitulo.StartsWith("[DscObjeto]") Then
          If Not String.IsNullOrEmpty(tPTAux.Texto) Then tPTs.Add(tPTAux)
          tPTAux = New PTsTitulo With {.TipoTexto = PTsTitulo.TipTexto.Parametro, .Parametro = "DscObjeto"} : tPTs.Add(tPTAux) : tTitulo = tTitulo.Remove(0, "[DscObjeto]".Length)
        ElseIf tTitulo.StartsWith("[OTUser01]") Then
          If Not String.IsNullOrEmpty(tPTAux.Texto) Then tPTs.Add(tPTAux)
          tPTAux = New PTsTitulo With {.TipoTexto = PTsTitulo.TipTexto.Parametro, .Parametro = "OTUser01"} : tPTs.Add(tPTAux) : tTitulo = tTitulo.Remove(0, "[OTUser01]".Length)
        ElseIf tTitulo.StartsWith("[OTUser02]") Then
          If Not String.IsNullOrEmpty(tPTAux.Texto) Then tPTs.Add(tPTAux)
          tPTAux = New PTsTitulo With {.TipoTexto = PTsTitulo.TipTexto.Parametro, .Parametro = "OTUser02"} : tPTs.Add(tPTAux) : tTitulo = tTitulo.Remove(0, "[OTUser02]".Length)
        ElseIf tTitulo.StartsWith("[CodOrgao]") Then
          If Not String.IsNullOrEmpty(tPTAux.Texto) Then tPTs.Add(tPTAux)
          tPTAux = New PTsTitulo With {.TipoTexto = PTsTitulo.TipTexto.Parametro, .Parametro = "CodOrgao"} : tPTs.Add(tPTAux) : tTitulo = tTitulo.Remove(0, "[CodOrgao]".Length)
        ElseIf tTitulo.StartsWith("[DscCausa]") Then
          If Not String.IsNullOrEmpty(tPTAux.Texto) Then tPTs.Add(tPTAux)
          tPTAux = New PTsTitulo With {.TipoTexto = PTsTitulo.TipTexto.Parametro, .Parametro = "DscCausa"} : tPTs.Add(tPTAux) : tTitulo = tTitulo.Remove(0, "[DscCausa]".Length)
        ElseIf tTitulo.StartsWith("[DscSintom]") Then
          If Not String.IsNullOrEmpty(tPTAux.Texto) Then tPTs.Add(tPTAux)
          tPTAux = New PTsTitulo With {.TipoTexto = PTsTitulo.TipTexto.Parametro, .Parametro = "DscSintom"} : tPTs.Add(tPTAux) : tTitulo = tTitulo.Remove(0, "[DscSintom]".Length)

        Else
          ' After a parameter a fresh text piece is started. Otherwise characters keep
          ' accumulating, so all text between two tokens becomes a single row.
          If tPTAux.TipoTexto = PTsTitulo.TipTexto.Parametro Then tPTAux = New PTsTitulo With {.TipoTexto = PTsTitulo.TipTexto.Texto}
          tPTAux.Texto += tTitulo.Substring(0, 1) : tTitulo = tTitulo.Remove(0, 1)

        End If
      End While
      ' Flushes the trailing text. The TipoTexto check stops the last parameter, which is already
      ' in the list, from being added a second time.
      If tPTAux.TipoTexto = PTsTitulo.TipTexto.Texto And Not String.IsNullOrEmpty(tPTAux.Texto) Then tPTs.Add(tPTAux)

      ' New rows are written only if the delete reports success, so on failure the old template
      ' rows stay as they were.
      If Funcoes.BDDelete("DELETE FROM CalibraTitulo") Then
        ' JET gets one INSERT per piece. 'P' rows carry the parameter name and 'T' rows carry the
        ' text, with single quotes doubled for the SQL literal.
        If Propriedades.MotorBD = "JET" Then
          For Each tPTAux In tPTs
            If tPTAux.TipoTexto = PTsTitulo.TipTexto.Parametro Then
              tSQL = "VALUES ('P', '" & tPTAux.Parametro & "', '')"
            ElseIf tPTAux.TipoTexto = PTsTitulo.TipTexto.Texto Then
              tSQL = "VALUES ('T', '', '" & tPTAux.Texto.Replace("'", "''") & "')"
            End If
            tSQL = "INSERT INTO CalibraTitulo (CodDscOrd, CodParam, TxtDscOrd) " & tSQL
            Funcoes.BDInserir(tSQL)
          Next
        ElseIf Propriedades.MotorBD = "SQL" Then
          ' SQL Server gets one multi-row INSERT. The EndsWith test puts a comma before every
          ' tuple except the first, and the N prefix makes the text literal Unicode.
          tSQL = "INSERT INTO CalibraTitulo (CodDscOrd, CodParam, TxtDscOrd) VALUES "
          For Each tPTAux In tPTs
            If tPTAux.TipoTexto = PTsTitulo.TipTexto.Parametro Then
              tSQL &= If(tSQL.EndsWith("VALUES "), "", ", ") & "('P', '" & tPTAux.Parametro & "', '')"
            ElseIf tPTAux.TipoTexto = PTsTitulo.TipTexto.Texto Then
              tSQL &= If(tSQL.EndsWith("VALUES "), "", ", ") & "('T', '', N'" & tPTAux.Texto.Replace("'", "''") & "')"
            End If
          Next
          ' With no pieces the statement would end at VALUES, so it is sent only when the list is
          ' non-empty; otherwise the table is left empty after the delete.
          If tPTs.Count > 0 Then Funcoes.BDInserir(tSQL)

        End If
      End If

    Else
      ' With the title option off the table is simply emptied, so no stored template remains.
      Funcoes.BDDelete("DELETE FROM CalibraTitulo")

    End If
  End Sub

End Class
