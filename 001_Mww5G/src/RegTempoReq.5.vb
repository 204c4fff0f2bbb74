' Saves required-time records for systems and objects from this form and spreads a time's values
' through the system hierarchy below an entity. IncluirTempo validates the form, inserts one
' TempoReq row under a new code kept in CodTempo, blanks the last-update dates of the owning
' entity, then adds and selects a row in Tempos' ListView and extends Tempos' print condition.
' GravarTemposHierarquia reads the systems and objects under CodEntidade.Tag into two DataSets and
' marks those that keep a time of their own. It then copies the form's values onto the unmarked
' TempoReq rows that share the current row's parent, making CodTempo their new parent. Both
' methods read the same form controls and depend on CodTempo, CodEntidade.Tag and the form's Tag
' being set first; GravarTemposHierarquia also reuses the form-level DataSet DS.
Imports ObsaRen

Partial Public Class RegTempoReq
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in three stages. It builds in-memory flags for the systems and objects under the
    ''' entity, rewrites from the form each TempoReq row under the same parent whose entity is
    ''' unflagged, then rewrites the current row. The flag passes, the parent lookup and each row of
    ''' the update loop swallow their exceptions, so a failure there leaves earlier updates in place
    ''' and the method carries on.
    ''' </summary>
    Public Sub GravarTemposHierarquia()
        ' Replaced by CodTempo before the first query, so the -1 is never read.
        Dim CodigoTempoPai As Integer = -1
        Dim Instrução As String = String.Empty
        Dim DSSistemas As DataSet
        Dim DSObjectos As DataSet
        Dim DRSelect() As DataRow = Nothing

        ' DataSets onde vamos armazenar tudo a gravar na tabela de Sistemas
        DSSistemas = New DataSet
        ' DataSets onde vamos armazenar tudo a gravar na tabela de Objectos
        DSObjectos = New DataSet

        ' os ciclos para percorrer as tabelas respectivas
        Dim i As Integer = 0
        Dim j As Integer = 0

        ' arrays onde vão armazenar os parametros a enviar
        Dim ParamTmp(25) As Functions.Param
        Dim Param(1) As Functions.Param

        ' --------------
        ' selecciona todos os Sistema situados por baixo da hierarquia do sistema dado
        ' --------------
        If CodEntidade.Tag = "" Then
            ' An empty code reads the whole system tree. Sorting by CodGraGrp first matters to the
            ' marking pass below.
            Instrução = "SELECT CodGraGrp, CodSistem, FlgIndTrq FROM Sistemas " & _
                        "ORDER BY CodGraGrp, CodSistem"
        Else
            ' Matches the entity itself plus the codes that fit the LIKE pattern built from its
            ' code followed by a dot.
            Instrução = "SELECT CodGraGrp, CodSistem, FlgIndTrq FROM Sistemas " & _
                        "WHERE CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "' OR CodSistem LIKE '" & Funções.FixString(Funções.ValidarTextoPesquisa(CodEntidade.Tag & ".")) & "'" & _
                        " ORDER BY CodGraGrp, CodSistem"
        End If
        ' retorna a informação dessas entidades
        DSSistemas = Funções.BDSelect(Instrução)

        If DSSistemas.Tables.Count <> 0 Then
            ' With no rows the marking pass is skipped, and later lookups in DSSistemas find
            ' nothing, so no system row is rewritten.
            If DSSistemas.Tables(0).Rows.Count <> 0 Then
                ' altera a tabela referente aos Sistemas, para que não haja a possibilidade, depois, por valor default, de colocar tempos nos sistemas da hierarquia 
                '... igualmente ao sistema onde já está um tempo
                Try
                    ' After this pass, True means "keeps its own time, leave it" and False means
                    ' "overwrite". The entity itself is forced to False so its row is rewritten.
                    ' Any other system already True passes True to its children, and those pass it
                    ' on when the loop reaches them.
                    With DSSistemas.Tables(0)
                        For i = 0 To .Rows.Count - 1
                            If Not .Rows(i).IsNull("FlgIndTrq") Then
                                If .Rows(i).Item("FlgIndTrq") Then
                                    If Not .Rows(i).IsNull("CodSistem") Then
                                        If .Rows(i).Item("CodSistem") = CodEntidade.Tag Then
                                            .Rows(i).Item("FlgIndTrq") = False
                                        Else
                                            ' The scan starts at i, so it only reaches rows at or
                                            ' after this one in CodGraGrp order. Example with
                                            ' (CodGraGrp, CodSistem, flag) rows ("","A",True),
                                            ' ("A","A.1",True), ("A","A.2",null),
                                            ' ("A.1","A.1.1",null) and Tag "A": A becomes False,
                                            ' A.1 stays True and sets A.1.1 True, and A.2 becomes
                                            ' False. Only A and A.2 get rewritten.
                                            For j = i To .Rows.Count - 1
                                                If Not .Rows(j).IsNull("CodGraGrp") Then
                                                    If .Rows(j).Item("CodGraGrp") = .Rows(i).Item("CodSistem") Then
                                                        .Rows(j).Item("FlgIndTrq") = True
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            Else
                                ' A null flag is treated as having no time of its own.
                                .Rows(i).Item("FlgIndTrq") = False
                            End If
                        Next
                    End With
                Catch ex As Exception
                End Try
            End If
        End If

        ' --------------
        ' selecciona todos os Objectos situados por baixo da hierarquia do sistema dado
        ' --------------
        If CodEntidade.Tag = "" Then
            ' Order is irrelevant here, because each object is later looked up by its exact code.
            Instrução = "SELECT CodObjeto, CodSistem, FlgIndTrq FROM Objectos " & _
                        "ORDER BY CodSistem"
        Else
            Instrução = "SELECT CodObjeto, CodSistem, FlgIndTrq FROM Objectos " & _
                        "WHERE CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "' OR CodSistem LIKE '" & Funções.FixString(Funções.ValidarTextoPesquisa(CodEntidade.Tag & ".")) & "'" & _
                        " ORDER BY CodSistem"
        End If

        ' Cria os datasets para receber a informação e retorna a informação dessas entidades
        DSObjectos = Funções.BDSelect(Instrução)
        If DSObjectos.Tables.Count <> 0 Then
            ' An object ends True if its own flag was True or its system ended True in the pass
            ' above. Objects under a kept system are therefore kept too.
            If DSObjectos.Tables(0).Rows.Count <> 0 Then
                '
                ' altera a flag correspondente a indicação de tempo da tabela de Objectos
                '
                Try
                    For i = 0 To DSObjectos.Tables(0).Rows.Count - 1
                        With DSObjectos.Tables(0).Rows(i)
                            If .IsNull("FlgIndTrq") Then
                                .Item("FlgIndTrq") = False
                            End If
                            If .IsNull("CodSistem") = False Then
                                ' An object whose system is not in DSSistemas keeps only its own
                                ' flag.
                                DRSelect = DSSistemas.Tables(0).Select("CodSistem = '" & Funções.FixString(.Item("CodSistem")) & "'")
                                If DRSelect.Length <> 0 Then
                                    If DRSelect(0).IsNull("FlgIndTrq") = False Then
                                        If DRSelect(0).Item("FlgIndTrq") Then
                                            .Item("FlgIndTrq") = True
                                        End If
                                    End If
                                End If
                            End If
                        End With
                    Next
                Catch ex As Exception
                End Try
            End If
        End If

        '
        ' Actualiza a informação do valor do tempo para todas as entidades presentes abaixo da hierarquia do sistema
        '
        ParamTmp(0).Campo = "UltPaiTmp" : ParamTmp(0).Tipo = DbType.Double : ParamTmp(0).Valor = CodTempo
        ' With UltPaiTmp above, which makes CodTempo the parent of every row rewritten below,
        ' these entries take the form's current values for the date and the two check boxes.
        ParamTmp(1).Campo = "DatAptTmp" : ParamTmp(1).Tipo = DbType.DateTime : ParamTmp(1).Valor = Data.DateValue
        ParamTmp(2).Campo = "FlgAptTmp" : ParamTmp(2).Tipo = DbType.Boolean : ParamTmp(2).Valor = CBTempo.Checked
        ParamTmp(3).Campo = "FixAptTmp" : ParamTmp(3).Tipo = DbType.Boolean : ParamTmp(3).Valor = CBValoresFixos.Checked
        ' Each start and end is the date's DateValue, a space and the time text, joined as a
        ' string and typed DbType.DateTime.
        ParamTmp(4).Campo = "SegTmpIni" : ParamTmp(4).Tipo = DbType.DateTime : ParamTmp(4).Valor = Data.DateValue & " " & SegInicio.Text
        ParamTmp(5).Campo = "SegTmpFim" : ParamTmp(5).Tipo = DbType.DateTime : ParamTmp(5).Valor = Data.DateValue & " " & SegFim.Text
        ' The per-day values are passed as the raw text box text, typed DbType.Double.
        ParamTmp(6).Campo = "SegTmpVal" : ParamTmp(6).Tipo = DbType.Double : ParamTmp(6).Valor = SegTempo.Text
        ParamTmp(7).Campo = "TerTmpIni" : ParamTmp(7).Tipo = DbType.DateTime : ParamTmp(7).Valor = Data.DateValue & " " & TerInicio.Text
        ParamTmp(8).Campo = "TerTmpFim" : ParamTmp(8).Tipo = DbType.DateTime : ParamTmp(8).Valor = Data.DateValue & " " & TerFim.Text
        ParamTmp(9).Campo = "TerTmpVal" : ParamTmp(9).Tipo = DbType.Double : ParamTmp(9).Valor = TerTempo.Text
        ParamTmp(10).Campo = "QuaTmpIni" : ParamTmp(10).Tipo = DbType.DateTime : ParamTmp(10).Valor = Data.DateValue & " " & QuaInicio.Text
        ParamTmp(11).Campo = "QuaTmpFim" : ParamTmp(11).Tipo = DbType.DateTime : ParamTmp(11).Valor = Data.DateValue & " " & QuaFim.Text
        ParamTmp(12).Campo = "QuaTmpVal" : ParamTmp(12).Tipo = DbType.Double : ParamTmp(12).Valor = QuaTempo.Text
        ParamTmp(13).Campo = "QuiTmpIni" : ParamTmp(13).Tipo = DbType.DateTime : ParamTmp(13).Valor = Data.DateValue & " " & QuiInicio.Text
        ParamTmp(14).Campo = "QuiTmpFim" : ParamTmp(14).Tipo = DbType.DateTime : ParamTmp(14).Valor = Data.DateValue & " " & QuiFim.Text
        ParamTmp(15).Campo = "QuiTmpVal" : ParamTmp(15).Tipo = DbType.Double : ParamTmp(15).Valor = QuiTempo.Text
        ParamTmp(16).Campo = "SexTmpIni" : ParamTmp(16).Tipo = DbType.DateTime : ParamTmp(16).Valor = Data.DateValue & " " & SexInicio.Text
        ParamTmp(17).Campo = "SexTmpFim" : ParamTmp(17).Tipo = DbType.DateTime : ParamTmp(17).Valor = Data.DateValue & " " & SexFim.Text
        ParamTmp(18).Campo = "SexTmpVal" : ParamTmp(18).Tipo = DbType.Double : ParamTmp(18).Valor = SexTempo.Text
        ParamTmp(19).Campo = "SabTmpIni" : ParamTmp(19).Tipo = DbType.DateTime : ParamTmp(19).Valor = Data.DateValue & " " & SabInicio.Text
        ParamTmp(20).Campo = "SabTmpFim" : ParamTmp(20).Tipo = DbType.DateTime : ParamTmp(20).Valor = Data.DateValue & " " & SabFim.Text
        ParamTmp(21).Campo = "SabTmpVal" : ParamTmp(21).Tipo = DbType.Double : ParamTmp(21).Valor = SabTempo.Text
        ParamTmp(22).Campo = "DomTmpIni" : ParamTmp(22).Tipo = DbType.DateTime : ParamTmp(22).Valor = Data.DateValue & " " & DomInicio.Text
        ParamTmp(23).Campo = "DomTmpFim" : ParamTmp(23).Tipo = DbType.DateTime : ParamTmp(23).Valor = Data.DateValue & " " & DomFim.Text
        ParamTmp(24).Campo = "DomTmpVal" : ParamTmp(24).Tipo = DbType.Double : ParamTmp(24).Valor = DomTempo.Text
        ParamTmp(25).Campo = "ValTmpSem" : ParamTmp(25).Tipo = DbType.Double : ParamTmp(25).Valor = Tempo.Text

        ' actualiza as entidades com antecedentes
        Param(0).Campo = "DatUltTrq" : Param(0).Tipo = DbType.DateTime : Param(0).Valor = "" ' bastará colocar a data em branco de modo a forçar uma alteração no servidor
        ' Param is applied to the Sistemas or Objectos row of each rewritten TempoReq row, never
        ' to TempoReq itself.
        Param(1).Campo = "DatUltTfc" : Param(1).Tipo = DbType.DateTime : Param(1).Valor = ""

        ' --------------
        ' Actualiza a entidade e de forma iterativa as entidades situadas por baixo dela
        ' -------------- 
        ' selecciona a entidade com antecedentes, a informação dos filhos relativos às condições presentes nessa entidade
        CodigoTempoPai = CodTempo
        ' Looks up the parent of the current row. If there is no row or the parent is null,
        ' CodigoTempoPai stays CodTempo and the next query picks the rows already parented to it.
        ' Example: if row 57 has UltPaiTmp 40, every row under 40 is read, including 57 itself.
        Instrução = "SELECT UltPaiTmp FROM TempoReq WHERE UltAptTmp = " & CodTempo
        ' DS is the form-level DataSet and is replaced here.
        DS = Funções.BDSelect(Instrução)

        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    If Not DS.Tables(0).Rows(0).IsNull("UltPaiTmp") Then
                        CodigoTempoPai = DS.Tables(0).Rows(0).Item("UltPaiTmp")
                    End If
                Catch ex As Exception
                    ' If reading or converting the stored parent throws, the current code is used
                    ' instead.
                    CodigoTempoPai = CodTempo
                End Try
            End If
        End If

        ' DS is reassigned by the next BDSelect; this Clear only empties the previous result.
        DS.Clear()
        ' retorna a informação de todos os seus filhos da categoria relativa à condição desejada
        Instrução = "SELECT UltAptTmp, CodTipReg, CodSistem, CodObjeto FROM TempoReq WHERE UltPaiTmp = " & CodigoTempoPai

        ' retorna a informação dessas entidades
        DS = Funções.BDSelect(Instrução)

        ' insere/actualiza a informação dessas entidades
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                ' Each row has its own Try, so one failing row does not stop the rest.
                For i = 0 To DS.Tables(0).Rows.Count - 1
                    Try
                        With DS.Tables(0).Rows(i)
                            If Not .IsNull("CodTipReg") Then
                                ' The type is compared upper-cased, so "s" also matches. Rows of
                                ' type "P", written by IncluirTempo when no system code is set,
                                ' match neither branch and are not rewritten here.
                                If .Item("CodTipReg").ToString.ToUpper() = "S" Then
                                    If Not .IsNull("CodSistem") Then
                                        ' caso seja um Sistema
                                        DRSelect = DSSistemas.Tables(0).Select("CodSistem = '" & Funções.FixString(.Item("CodSistem")) & "'")
                                        ' Systems outside the subtree read earlier are absent from
                                        ' DSSistemas and are skipped. Only rows inside the
                                        ' entity's subtree change.
                                        If DRSelect.Length <> 0 Then
                                            ' This relies on the earlier pass having replaced null
                                            ' flags with False. If that pass stopped on an
                                            ' exception, a null here throws, and the Catch below
                                            ' skips that row.
                                            If Not DRSelect(0).Item("FlgIndTrq") Then
                                                If Not .IsNull("UltAptTmp") Then
                                                    ' This rewrite also sets the row's UltPaiTmp to
                                                    ' CodTempo. The system's two dates are then blanked.
                                                    Funções.BDActualizar("TempoReq", ParamTmp, "UltAptTmp = " & .Item("UltAptTmp"))
                                                    Funções.BDActualizar("Sistemas", Param, "CodSistem = '" & Funções.FixString(.Item("CodSistem")) & "'")
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                ' Tested separately rather than with ElseIf; a row has one type,
                                ' so at most one branch acts.
                                If .Item("CodTipReg").ToString.ToUpper() = "O" Then
                                    If Not .IsNull("CodObjeto") Then
                                        ' caso seja um Objecto
                                        DRSelect = DSObjectos.Tables(0).Select("CodObjeto = '" & Funções.FixString(.Item("CodObjeto")) & "'")
                                        If DRSelect.Length <> 0 Then
                                            ' After a completed object pass the flag is never null
                                            ' here.
                                            If Not DRSelect(0).Item("FlgIndTrq") Then
                                                If Not .IsNull("UltAptTmp") Then
                                                    ' The same pair of updates as for systems, aimed at
                                                    ' Objectos.
                                                    Funções.BDActualizar("TempoReq", ParamTmp, "UltAptTmp = " & .Item("UltAptTmp"))
                                                    Funções.BDActualizar("Objectos", Param, "CodObjeto = '" & Funções.FixString(.Item("CodObjeto")) & "'")
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End With
                    Catch ex As Exception
                    End Try
                Next
            End If
        End If

        DS.Clear()
        ' --------------
        ' Actualiza a entidade com antecedentes presentes na hierarquia da entidade
        ' -------------- 
        ParamTmp(0).Valor = ""
        Funções.BDActualizar("TempoReq", ParamTmp, "UltAptTmp = " & CodTempo)

        ' Empties both local DataSets once all updates are sent.
        DSSistemas.Clear()
        DSObjectos.Clear()
    End Sub

    ''' <summary>
    ''' Returns True only when ValidarDados passes and BDInserir reports success. On success,
    ''' CodTempo holds the new row's code.
    ''' </summary>
    Public Function IncluirTempo() As Boolean
        ' função que inclui a informação na tabela 
        Dim EncontrouItem As Boolean = False
        ' Start index for each successive FindItemWithText search in the loop below.
        Dim EncontrouItemSeguinte As Integer = 0

        ' tamanho do array de parametros a enviar para o servidor
        Dim Param(28) As Functions.Param
        ' The roles of Param and ParamTmp are swapped compared with GravarTemposHierarquia. Here
        ' Param is the 29-column TempoReq row and ParamTmp holds the two dates.
        Dim ParamTmp(1) As Functions.Param

        '
        ' verifica se os dados estão preenchidos e correctos
        '
        If ValidarDados() Then
            ' determina codigo de tempos
            CodTempo = Funções.CalcularCódigoTempoReq()

            ' atribui os valores as várias posições do array
            Param(0).Campo = "UltAptTmp" : Param(0).Tipo = DbType.Double : Param(0).Valor = CodTempo
            Param(1).Campo = "CodTipReg" : Param(1).Tipo = DbType.String
            ' "O" marks an object and "S" a system with a code. "P" marks a system entry with an
            ' empty code. If the form's Tag starts with neither prefix, the value stays at its
            ' default.
            If Tag.ToString.StartsWith("IncluirObjectos") Then Param(1).Valor = "O"
            If Tag.ToString.StartsWith("IncluirSistemas") Then
                If CodEntidade.Tag = "" Then
                    Param(1).Valor = "P"
                Else
                    Param(1).Valor = "S"
                End If
            End If
            ' Exactly one of CodObjeto and CodSistem gets the entity code and the other gets an
            ' empty string. For "P", both are empty.
            Param(2).Campo = "CodObjeto" : Param(2).Tipo = DbType.String
            If Tag.ToString.StartsWith("IncluirObjectos") Then
                Param(2).Valor = CodEntidade.Tag
            Else
                Param(2).Valor = ""
            End If

            Param(3).Campo = "CodSistem" : Param(3).Tipo = DbType.String
            If Tag.ToString.StartsWith("IncluirSistemas") Then
                Param(3).Valor = CodEntidade.Tag
            Else
                Param(3).Valor = ""
            End If

            ' The same layout as ParamTmp in GravarTemposHierarquia, shifted by three entries.
            ' UltPaiTmp is not written on insert.
            Param(4).Campo = "DatAptTmp" : Param(4).Tipo = DbType.DateTime : Param(4).Valor = Data.DateValue
            Param(5).Campo = "FlgAptTmp" : Param(5).Tipo = DbType.Boolean : Param(5).Valor = CBTempo.Checked
            Param(6).Campo = "FixAptTmp" : Param(6).Tipo = DbType.Boolean : Param(6).Valor = CBValoresFixos.Checked
            Param(7).Campo = "SegTmpIni" : Param(7).Tipo = DbType.DateTime : Param(7).Valor = Data.DateValue & " " & SegInicio.Text
            Param(8).Campo = "SegTmpFim" : Param(8).Tipo = DbType.DateTime : Param(8).Valor = Data.DateValue & " " & SegFim.Text
            Param(9).Campo = "SegTmpVal" : Param(9).Tipo = DbType.Double : Param(9).Valor = SegTempo.Text
            Param(10).Campo = "TerTmpIni" : Param(10).Tipo = DbType.DateTime : Param(10).Valor = Data.DateValue & " " & TerInicio.Text
            Param(11).Campo = "TerTmpFim" : Param(11).Tipo = DbType.DateTime : Param(11).Valor = Data.DateValue & " " & TerFim.Text
            Param(12).Campo = "TerTmpVal" : Param(12).Tipo = DbType.Double : Param(12).Valor = TerTempo.Text
            Param(13).Campo = "QuaTmpIni" : Param(13).Tipo = DbType.DateTime : Param(13).Valor = Data.DateValue & " " & QuaInicio.Text
            Param(14).Campo = "QuaTmpFim" : Param(14).Tipo = DbType.DateTime : Param(14).Valor = Data.DateValue & " " & QuaFim.Text
            Param(15).Campo = "QuaTmpVal" : Param(15).Tipo = DbType.Double : Param(15).Valor = QuaTempo.Text
            Param(16).Campo = "QuiTmpIni" : Param(16).Tipo = DbType.DateTime : Param(16).Valor = Data.DateValue & " " & QuiInicio.Text
            Param(17).Campo = "QuiTmpFim" : Param(17).Tipo = DbType.DateTime : Param(17).Valor = Data.DateValue & " " & QuiFim.Text
            Param(18).Campo = "QuiTmpVal" : Param(18).Tipo = DbType.Double : Param(18).Valor = QuiTempo.Text
            Param(19).Campo = "SexTmpIni" : Param(19).Tipo = DbType.DateTime : Param(19).Valor = Data.DateValue & " " & SexInicio.Text
            Param(20).Campo = "SexTmpFim" : Param(20).Tipo = DbType.DateTime : Param(20).Valor = Data.DateValue & " " & SexFim.Text
            Param(21).Campo = "SexTmpVal" : Param(21).Tipo = DbType.Double : Param(21).Valor = SexTempo.Text
            Param(22).Campo = "SabTmpIni" : Param(22).Tipo = DbType.DateTime : Param(22).Valor = Data.DateValue & " " & SabInicio.Text
            Param(23).Campo = "SabTmpFim" : Param(23).Tipo = DbType.DateTime : Param(23).Valor = Data.DateValue & " " & SabFim.Text
            Param(24).Campo = "SabTmpVal" : Param(24).Tipo = DbType.Double : Param(24).Valor = SabTempo.Text
            Param(25).Campo = "DomTmpIni" : Param(25).Tipo = DbType.DateTime : Param(25).Valor = Data.DateValue & " " & DomInicio.Text
            Param(26).Campo = "DomTmpFim" : Param(26).Tipo = DbType.DateTime : Param(26).Valor = Data.DateValue & " " & DomFim.Text
            Param(27).Campo = "DomTmpVal" : Param(27).Tipo = DbType.Double : Param(27).Valor = DomTempo.Text
            Param(28).Campo = "ValTmpSem" : Param(28).Tipo = DbType.Double : Param(28).Valor = Tempo.Text

            ' inclui na tabela
            If Funções.BDInserir("TempoReq", Param) Then
                ' actualiza as entidades com antecedentes
                ParamTmp(0).Campo = "DatUltTrq" : ParamTmp(0).Tipo = DbType.DateTime : ParamTmp(0).Valor = "" ' bastará colocar a data em branco de modo a forçar uma alteração no servidor
                ' Applied below to the owning entity's row, or to Options for the top entry.
                ParamTmp(1).Campo = "DatUltTfc" : ParamTmp(1).Tipo = DbType.DateTime : ParamTmp(1).Valor = ""

                '
                ' Verifica se o tipo de registo é semelhante a um dos descritos como "antecedentes" -> "obrigar a actualização dos antecedentes logo que
                ' a tabela "filhos" é alterada.
                '
                If Tag.ToString.EndsWith("SistemasReq") Then
                    ' An empty code means the top entry, so Options is updated with an empty
                    ' condition.
                    If CodEntidade.Tag <> "" Then
                        ' é uma Referencia de um Sistema Filho, Neto...
                        Funções.BDActualizar("Sistemas", ParamTmp, "CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "'")
                    Else
                        ' é a Referência sobre o Primeiro Sistema
                        Funções.BDActualizar("Options", ParamTmp, "")
                    End If

                    ' Runs only for systems, after the entity's dates are blanked. Objects never
                    ' reach it.
                    IncluirTemposHierarquia()
                End If

                If Tag.ToString.EndsWith("ObjectosReq") Then
                    ' Objects only blank the dates on their own Objectos row.
                    Funções.BDActualizar("Objectos", ParamTmp, "CodObjeto = '" & Funções.FixString(CodEntidade.Tag) & "'")
                End If

                '
                ' adiciona item no ListView de Tempo da Hierarquia
                '
                Dim Item As New ListViewItem ' novo item para controlar a listagem

                ' The code tells this row apart from other rows with the same date during the
                ' search below.
                Item.Tag = CodTempo ' guarda o código do tempo
                If Tag.ToString.StartsWith("IncluirObjectos") Then
                    Item.Text = RegObjecto.Texto
                End If
                If Tag.ToString.StartsWith("IncluirSistemas") Then
                    If CodEntidade.Tag <> "" Then
                        Item.Text = RegSistema.Texto
                    Else
                        ' The top entry has no entity text, so resource string F1454 is shown.
                        Item.Text = Funções.LoadString("F1454")
                    End If
                End If

                ' The search below looks for this formatted date text, so both must use
                ' Propriedades.DateFormat.
                Item.SubItems.Add(CDate(Data.DateValue).ToString(Propriedades.DateFormat))
                ' Example: a weekly value of 1234.5 shows as 1,234.50 under a culture with comma
                ' grouping and a point decimal.
                Item.SubItems.Add(CDbl(Tempo.Text).ToString("#,##0.00"))
                Tempos.ListView.Items.Add(Item)

                ' encontra e selecciona o item
                Do
                    ' This overload searches item text and subitems for text beginning with the
                    ' date, starting at the given index. A hit with another code restarts the
                    ' search from the next index. Example: a hit at 3 with another Tag leads to a
                    ' search from 4, which finds the new row at 7. When the loop ends, Item refers
                    ' to the new row.
                    Item = Tempos.ListView.FindItemWithText(CDate(Data.DateValue).ToString(Propriedades.DateFormat), True, EncontrouItemSeguinte)
                    If Item.Tag = CodTempo Then
                        Item.Selected = True
                        Item.Focused = True
                        Item.EnsureVisible()
                        EncontrouItem = True
                    End If
                    EncontrouItemSeguinte = Item.Index + 1
                Loop While EncontrouItem = False

                ' RunWorkerAsync raises if the worker is already busy, so a running worker is left
                ' alone.
                If Not Principal.FAguardarIndicadores.BWCalcTempos.IsBusy Then Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()

                ' Example: a first insert with code 57 gives "{TempoReq.UltAptTmp} = 57". A second
                ' one with 58 appends " OR {TempoReq.UltAptTmp} = 58".
                If Tempos.CondImprimir = "" Then
                    Tempos.CondImprimir = "{TempoReq.UltAptTmp} = " & CodTempo
                    ' FiltroTempo gains one line per insert, built from the F1249 label, the row's
                    ' text and the date.
                    Tempos.FiltroTempo = Funções.LoadString("F1249") & ": " & Item.Text & " - " & CDate(Data.DateValue).ToString(Propriedades.DateFormat)
                Else
                    Tempos.CondImprimir += " OR {TempoReq.UltAptTmp} = " & CodTempo
                    Tempos.FiltroTempo += Environment.NewLine & Funções.LoadString("F1249") & ": " & Item.Text & " - " & CDate(Data.DateValue).ToString(Propriedades.DateFormat)
                End If

                Return True
            End If
        End If

        ' Reached when ValidarDados fails or BDInserir returns False.
        Return False
    End Function

End Class
