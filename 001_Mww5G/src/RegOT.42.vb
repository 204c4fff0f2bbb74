' Saves a work order's unavailability records and notes to the database.
' GravarOTIndisponibilidades goes through ListaIndisponibilidades and writes one row of type 'O'
' for each. For unplanned work it also keeps a matching type 'I' row, using rows read before the
' loop. For each entity it then clears DatUltTfc, recomputes the entity's active flag, updates
' tree node images and queues the yearly indicators it touched for a background worker.
' GravarOTNotas brings NotasCalibra in line with NotasOT by inserting, updating and finally
' deleting stored notes that are no longer listed.
Imports ObsaRen
Imports WindowsControl
Imports GalteTra

Partial Public Class RegOT
    Inherits Form

    ''' <summary>
    ''' Returns False and exits at the first failed insert or update of an Indisponibilidades row,
    ''' and rows already written by earlier iterations stay written. It returns True only after
    ''' every item has been processed.
    ''' </summary>
    Public Function GravarOTIndisponibilidades() As Boolean


        Dim strSQL As String = String.Empty

        ' Every Exit Function below returns this initial False.
        GravarOTIndisponibilidades = False

        Dim DsCodIndisponibilidade As DataSet = New DataSet

        Dim ListaInputIndicadores As New List(Of InputIndicador)

        Dim RegSistema As New Parametros.Sistema
        Dim ListaSupSistemas As New List(Of String)
        Dim Nodo As New TreeNode

        ' Unplanned work loads this order's existing 'I' rows once, so each item in the loop can
        ' look up its counterpart by entity. Planned work leaves DsCodIndisponibilidade as a
        ' DataSet with no tables.
        If Not RegTipoTrabalho.Planeado Then

            strSQL = "SELECT UltAptInd, CodTipReg, CodObjeto, CodSistem FROM Indisponibilidades WHERE CodTipInd = 'I' AND CodOrdClb = '" & Funções.FixString(FichaOT.CodOT) & "'"
            DsCodIndisponibilidade = Funções.BDSelect(strSQL)

        End If

        For Each Indisp As Indisponibilidade In ListaIndisponibilidades

            Dim Param(10) As Functions.Param

            Param(0).Campo = "UltAptInd"
            Param(0).Tipo = DbType.Double
            ' A code of -1 marks an item that was never saved, and it gets a fresh code here. Any
            ' other code is kept and also serves as the key of the update below.
            Param(0).Valor = If(Indisp.CodIntIndisp = -1, Funções.CalcularCódigoIndisponibilidade(), Indisp.CodIntIndisp)
            Param(1).Campo = "CodOrdClb"
            Param(1).Tipo = DbType.String
            Param(1).Valor = CodigoOT()
            Param(2).Campo = "CodTipInd"
            Param(2).Tipo = DbType.String
            Param(2).Valor = "O"
            Param(3).Campo = "CodTipReg"
            Param(3).Tipo = DbType.String
            Param(3).Valor = Indisp.CodTipEntidade
            Param(4).Campo = "FlgIndAct"
            Param(4).Tipo = DbType.Boolean
            Param(4).Valor = Indisp.Activa
            Param(5).Campo = "CodObjeto"
            Param(5).Tipo = DbType.String
            ' Only the column matching the entity type gets the code: 'O' fills CodObjeto, 'S'
            ' fills CodSistem, and 'P' leaves both empty.
            Param(5).Valor = If(Indisp.CodTipEntidade = "O", Indisp.CodEntidade, "")
            Param(6).Campo = "CodSistem"
            Param(6).Tipo = DbType.String
            Param(6).Valor = If(Indisp.CodTipEntidade = "S", Indisp.CodEntidade, "")
            Param(7).Campo = "DatIniInd"
            Param(7).Tipo = DbType.DateTime
            Param(7).Valor = Indisp.DataInicio
            Param(8).Campo = "DatFimInd"
            Param(8).Tipo = DbType.DateTime
            Param(8).Valor = Indisp.DataFim
            Param(9).Campo = "ValTmpInd"
            Param(9).Tipo = DbType.Double
            Param(9).Valor = Indisp.Tempo
            Param(10).Campo = "FlgIndTrq"
            Param(10).Tipo = DbType.Boolean
            Param(10).Valor = True

            ' After each successful insert or update, CalcularIndisponibilidade runs on the code
            ' just written, so the derived values follow the stored row.
            If Indisp.CodIntIndisp = -1 Then

                If Funções.BDInserir("Indisponibilidades", Param) Then

                    Trabalhos.CalcularIndisponibilidade(Param(0).Valor)

                Else
                    GravarOTIndisponibilidades = False
                    Exit Function
                End If
            Else

                If Funções.BDActualizar("Indisponibilidades", Param, "UltAptInd = " & Indisp.CodIntIndisp) Then

                    Trabalhos.CalcularIndisponibilidade(Param(0).Valor)

                Else
                    GravarOTIndisponibilidades = False
                    Exit Function
                End If

            End If

            If Not RegTipoTrabalho.Planeado Then

                ' The same Param array is reused for the 'I' copy, so every other field matches
                ' the 'O' row just saved. The code is reset to -1, which means no counterpart has
                ' been found yet.
                Param(0).Valor = -1
                Param(2).Valor = "I"

                If DsCodIndisponibilidade.Tables.Count <> 0 Then

                    Dim rows() As DataRow = Nothing


                    ' Objects match on CodObjeto and systems on CodSistem, while 'P' takes any 'P'
                    ' row. Only the first matching row is updated.
                    If Indisp.CodTipEntidade = "O" Then
                        rows = DsCodIndisponibilidade.Tables(0).Select("CodTipReg = 'O' AND CodObjeto = '" & Funções.FixString(Indisp.CodEntidade) & "'")
                    ElseIf Indisp.CodTipEntidade = "S" Then
                        rows = DsCodIndisponibilidade.Tables(0).Select("CodTipReg = 'S' AND CodSistem = '" & Funções.FixString(Indisp.CodEntidade) & "'")
                    ElseIf Indisp.CodTipEntidade = "P" Then
                        rows = DsCodIndisponibilidade.Tables(0).Select("CodTipReg = 'P'")
                    End If

                    If rows.Length <> 0 Then
                        If Not rows(0).IsNull("UltAptInd") Then

                            Param(0).Valor = rows(0)("UltAptInd")

                            If Funções.BDActualizar("Indisponibilidades", Param, "UltAptInd = " & rows(0)("UltAptInd")) Then
                                Trabalhos.CalcularIndisponibilidade(Param(0).Valor)
                            Else
                                GravarOTIndisponibilidades = False
                                Exit Function
                            End If

                        End If
                    End If

                End If

                ' The code is still -1 when no 'I' row matched, when the match had a null code, or
                ' when no table was loaded. For example, the first save of an unavailability for
                ' object X on unplanned work inserts a new 'I' row with a fresh code.
                If Param(0).Valor = -1 Then

                    Dim CodIndisponibilidade As Integer = Funções.CalcularCódigoIndisponibilidade()

                    Param(0).Valor = CodIndisponibilidade
                    If Funções.BDInserir("Indisponibilidades", Param) Then
                        Trabalhos.CalcularIndisponibilidade(Param(0).Valor)
                    Else
                        GravarOTIndisponibilidades = False
                        Exit Function
                    End If
                End If

            End If


            Dim ParamDados(0) As Functions.Param

            '----------- Forçar Recálculo Tempo Paragem ----------------

            ParamDados(0).Campo = "DatUltTfc"
            ParamDados(0).Tipo = DbType.DateTime
            ParamDados(0).Valor = ""

            If Indisp.CodTipEntidade = "P" Then

                Funções.BDActualizar("Options", ParamDados, "")

            ElseIf Indisp.CodTipEntidade = "S" Then

                Funções.BDActualizar("Sistemas", ParamDados, "CodSistem = '" & Funções.FixString(Indisp.CodEntidade) & "'")

            ElseIf Indisp.CodTipEntidade = "O" Then

                Funções.BDActualizar("Objectos", ParamDados, "CodObjeto = '" & Funções.FixString(Indisp.CodEntidade) & "'")

            End If

            ' True when the entity still has an active unavailability with no end date, which can
            ' come from this order or from any other.
            Dim ParamIndicador As Boolean = False

            If Indisp.CodTipEntidade = "O" Then
                strSQL = "AND CodTipReg = 'O' AND CodObjeto = '" & Funções.FixString(Indisp.CodEntidade) & "' "
            ElseIf Indisp.CodTipEntidade = "S" Then
                strSQL = "AND CodTipReg = 'S' AND CodSistem = '" & Funções.FixString(Indisp.CodEntidade) & "' "
            ElseIf Indisp.CodTipEntidade = "P" Then
                strSQL = "AND CodTipReg = 'P' "
            End If

            ' The boolean literal depends on the engine. For system S1 on "SQL" the query becomes:
            ' SELECT TOP 1 UltAptInd FROM Indisponibilidades WHERE FlgIndAct = 1 AND CodTipReg =
            ' 'S' AND CodSistem = 'S1' AND DatFimInd IS NULL ORDER BY DatIniInd DESC.
            If Propriedades.MotorBD = "JET" Then
                strSQL = "WHERE FlgIndAct = True " & strSQL
            ElseIf Propriedades.MotorBD = "SQL" Then
                strSQL = "WHERE FlgIndAct = 1 " & strSQL
            End If

            strSQL = "SELECT TOP 1 UltAptInd FROM Indisponibilidades " & strSQL & "AND DatFimInd IS NULL ORDER BY DatIniInd DESC"

            Using DsIndisponibilidades As DataSet = Funções.BDSelect(strSQL)
                If DsIndisponibilidades.Tables.Count <> 0 AndAlso DsIndisponibilidades.Tables(0).Rows.Count <> 0 Then ParamIndicador = True
                DsIndisponibilidades.Clear()
            End Using


            ' Only objects also record who changed them and when, next to the IndObjeto flag.
            If Indisp.CodTipEntidade = "O" Then

                Dim Param2(2) As Functions.Param

                Param2(0).Campo = "IndObjeto"
                Param2(0).Tipo = DbType.Boolean
                Param2(0).Valor = ParamIndicador
                Param2(1).Campo = "CodUpdFun"
                Param2(1).Tipo = DbType.String
                ' The user code CYBEREN is stored as an empty string.
                Param2(1).Valor = If(Principal.Utilizador.CodFuncionario <> "CYBEREN", Principal.Utilizador.CodFuncionario, "")
                Param2(2).Campo = "DatUpdFun"
                Param2(2).Tipo = DbType.DateTime
                Param2(2).Valor = Now

                Funções.BDActualizar("Objectos", Param2, "CodObjeto = '" & Funções.FixString(Indisp.CodEntidade) & "'")

                Dim NovoIndicador = New InputIndicador With {.Ano = Indisp.DataInicio.Year, .CodObjeto = Indisp.CodEntidade, .CodSistema = ""}

                ' Indicators are keyed by object, system and the year of DataInicio, with empty
                ' strings for the unused parts. The lookup keeps one entry per key even when
                ' several items share it.
                If ListaInputIndicadores.FirstOrDefault(Function(obj) obj.CodObjeto = Indisp.CodEntidade AndAlso obj.CodSistema = "" AndAlso obj.Ano = Indisp.DataInicio.Year) Is Nothing Then ListaInputIndicadores.Add(NovoIndicador)

                ' ActualizarEstadoManutObjecto runs only for objects other than
                ' RegObjecto.CodObjecto.
                If Indisp.CodEntidade <> RegObjecto.CodObjecto Then
                    Main.ActualizarEstadoManutObjecto(Indisp.CodEntidade)
                End If

            ElseIf Indisp.CodTipEntidade = "S" Then

                Dim Param2(0) As Functions.Param

                Param2(0).Campo = "IndSistem"
                Param2(0).Tipo = DbType.Boolean
                Param2(0).Valor = ParamIndicador

                Funções.BDActualizar("Sistemas", Param2, "CodSistem = '" & Funções.FixString(Indisp.CodEntidade) & "'")

                Dim NovoIndicador = New InputIndicador With {.Ano = Indisp.DataInicio.Year, .CodObjeto = "", .CodSistema = Indisp.CodEntidade}

                If ListaInputIndicadores.FirstOrDefault(Function(obj) obj.CodObjeto = "" AndAlso obj.CodSistema = Indisp.CodEntidade AndAlso obj.Ano = Indisp.DataInicio.Year) Is Nothing Then ListaInputIndicadores.Add(NovoIndicador)

                ' The tree only shows system nodes in this module and view mode, so the node
                ' search is skipped in every other case.
                If Principal.Modulo = "Parque" And Principal.ModoVisualizacaoObjectosTV = "Sistemas" Then

                    ListaSupSistemas.Clear()
                    Nodo = Nothing

                    RegSistema.CodSistema = Indisp.CodEntidade
                    Parametros.CarregarSistema(RegSistema)

                    ' Collects the chain from the system up through CodSistemaPai until the parent
                    ' is empty, then reverses it so the walk starts at the root. For example, S3
                    ' with parent S2, whose parent is S1, gives S3, S2, S1, which is reversed to
                    ' S1, S2, S3. The walk then goes Nodes(0), then S1, S2 and S3, matching each
                    ' node's Tag.
                    ListaSupSistemas.Add(RegSistema.CodSistema)

                    Do While RegSistema.CodSistemaPai <> ""
                        RegSistema.CodSistema = RegSistema.CodSistemaPai
                        Parametros.CarregarSistema(RegSistema)
                        ListaSupSistemas.Add(RegSistema.CodSistema)
                    Loop

                    ListaSupSistemas.Reverse()

                    If ListaSupSistemas.Count <> 0 Then

                        Try
                            Nodo = Principal.TreeView.Nodes(0)
                            For Each Codigo As String In ListaSupSistemas
                                ' If any level is missing from the loaded tree, First throws and
                                ' Nodo becomes Nothing, so no image is changed.
                                Nodo = Nodo.Nodes.OfType(Of TreeNode)().First(Function(n) CStr(n.Tag) = Codigo)
                            Next
                        Catch ex As Exception
                            Nodo = Nothing
                        End Try

                    End If

                    If (Not Nodo Is Nothing) Then

                        ' The image depends on both ParamIndicador and whether the node is
                        ' expanded. ImageIndex and SelectedImageIndex are set together so the icon
                        ' stays the same when the node is selected.
                        If ParamIndicador Then
                            If Nodo.IsExpanded Then
                                Nodo.ImageIndex = 8
                                Nodo.SelectedImageIndex = 8
                            Else
                                Nodo.ImageIndex = 6
                                Nodo.SelectedImageIndex = 6
                            End If
                        Else
                            If Nodo.IsExpanded Then
                                Nodo.ImageIndex = 7
                                Nodo.SelectedImageIndex = 7
                            Else
                                Nodo.ImageIndex = 5
                                Nodo.SelectedImageIndex = 5
                            End If
                        End If

                    End If

                    ListaSupSistemas.Clear()
                End If


                ' ----------------------- TIPO DE ENTIDADE PARQUE

            ElseIf Indisp.CodTipEntidade = "P" Then


                Dim Param2(0) As Functions.Param

                Param2(0).Campo = "IndEmpres"
                Param2(0).Tipo = DbType.Boolean
                Param2(0).Valor = ParamIndicador

                Funções.BDActualizar("Options", Param2, "")

                Dim NovoIndicador = New InputIndicador With {.Ano = Indisp.DataInicio.Year, .CodObjeto = "", .CodSistema = ""}

                If ListaInputIndicadores.FirstOrDefault(Function(obj) obj.CodObjeto = "" AndAlso obj.CodSistema = "" AndAlso obj.Ano = Indisp.DataInicio.Year) Is Nothing Then ListaInputIndicadores.Add(NovoIndicador)

                If Principal.Modulo = "Parque" And Principal.ModoVisualizacaoObjectosTV = "Sistemas" Then

                    ' A 'P' entity belongs to the root node, so only Nodes(0) is updated.
                    Nodo = Principal.TreeView.Nodes(0)

                    Nodo.ImageIndex = If(ParamIndicador, 27, 0)
                    Nodo.SelectedImageIndex = If(ParamIndicador, 27, 0)

                End If

            End If

        Next

        ' The collected indicators are appended to a list on FAguardarIndicadores. The worker is
        ' started only when idle, because RunWorkerAsync on a busy BackgroundWorker throws
        ' InvalidOperationException.
        If ListaInputIndicadores.Count <> 0 Then
            Principal.FAguardarIndicadores.InputIndIndisponibilidades.AddRange(ListaInputIndicadores)
            If Not Principal.FAguardarIndicadores.BWIndIndisponibilidades.IsBusy Then Principal.FAguardarIndicadores.BWIndIndisponibilidades.RunWorkerAsync()
        End If
        ' DsCodIndisponibilidade was only filled for unplanned work.
        If Not RegTipoTrabalho.Planeado Then DsCodIndisponibilidade.Clear()

        GravarOTIndisponibilidades = True

    End Function

    ''' <summary>
    ''' Codes of stored notes start out as candidates for deletion. Each existing note still present
    ''' in NotasOT is updated and taken off that list, and the codes left at the end are deleted. A
    ''' note whose CodIntNota is 0 is neither inserted nor updated.
    ''' </summary>
    Public Sub GravarOTNotas()

        Dim CodsUltimaNota As New List(Of Integer)

        Using DsCodsNotaOT As DataSet = Funções.BDSelect("SELECT UltNotClb FROM NotasCalibra WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")

            Try
                If DsCodsNotaOT.Tables.Count <> 0 Then
                    For Each CodNota As DataRow In DsCodsNotaOT.Tables(0).Rows
                        ' Rows with a null code are skipped, and any exception is swallowed, which
                        ' can leave the list only partly filled.
                        If Not CodNota.IsNull("UltNotClb") Then CodsUltimaNota.Add(CodNota("UltNotClb"))
                    Next
                End If
            Catch ex As Exception : End Try

            DsCodsNotaOT.Clear()

        End Using

        For Each Nota As Nota In NotasOT

            'Se CodIntNota for <0 é porque é uma nova nota!
            If Nota.CodIntNota < 0 Then

                Dim Param(5) As Functions.Param

                Param(0).Campo = "UltNotClb"
                Param(0).Tipo = DbType.Double
                ' A new note gets a fresh code and never enters CodsUltimaNota, so the delete
                ' below cannot remove it. The result of the insert is not checked.
                Param(0).Valor = Funções.CalcularCódigoNotasOT()
                Param(1).Campo = "DatNotClb"
                Param(1).Tipo = DbType.DateTime
                Param(1).Valor = Nota.DataNota
                Param(2).Campo = "CodFunCnr"
                Param(2).Tipo = DbType.String
                Param(2).Valor = Nota.CodFuncionario
                Param(3).Campo = "CodOrdClb"
                Param(3).Tipo = DbType.String
                Param(3).Valor = CodigoOT()
                Param(4).Campo = "TxtNotClb"
                Param(4).Tipo = DbType.String
                Param(4).Valor = Nota.TxtNota
                Param(5).Campo = "NomDocmto"
                Param(5).Tipo = DbType.String
                Param(5).Valor = Nota.Ficheiro

                Funções.BDInserir("NotasCalibra", Param)

            ElseIf Nota.CodIntNota > 0 Then

                ' Only the text and the file name change, while the date, employee and order stay
                ' as stored.
                Dim Param(1) As Functions.Param

                Param(0).Campo = "TxtNotClb"
                Param(0).Tipo = DbType.String
                Param(0).Valor = Nota.TxtNota
                Param(1).Campo = "NomDocmto"
                Param(1).Tipo = DbType.String
                Param(1).Valor = Nota.Ficheiro

                Funções.BDActualizar("NotasCalibra", Param, "UltNotClb = " & Nota.CodIntNota)
                ' A note still in the list comes off the deletion list, even when its update fails.
                If CodsUltimaNota.IndexOf(Nota.CodIntNota) <> -1 Then CodsUltimaNota.RemoveAt(CodsUltimaNota.IndexOf(Nota.CodIntNota))

            End If

        Next

        ' An empty list skips the delete, since IN () would not be valid SQL.
        If CodsUltimaNota.Count <> 0 Then

            Dim StrNumNotas As String = String.Empty
            For Each NumeroNota As Integer In CodsUltimaNota
                ' Joins the codes with commas, so 4 and 9 give "4, 9" and the statement becomes
                ' DELETE FROM NotasCalibra WHERE UltNotClb IN (4, 9).
                StrNumNotas += If(StrNumNotas = "", "", ", ") & NumeroNota
            Next

            Funções.BDDelete("DELETE FROM NotasCalibra WHERE UltNotClb IN (" & StrNumNotas & ")")
        End If

    End Sub

End Class
