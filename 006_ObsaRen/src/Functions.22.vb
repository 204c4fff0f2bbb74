' Builds time-requirement records and expands tree views of cost centres and locations. It also
' holds a pair of string encryption helpers and an end-of-day date helper. CriarTempos reads the
' latest TempoReq row that applies to an object or system and inserts a copy dated today, filling
' gaps from the configured working hours. The two Expandir methods take a node whose children are
' already shown and fetch the next level for the qualifying children in one query. Each result is
' attached under the child whose Tag matches its parent code. Encriptar and Desencriptar are
' inverses: they use the same key and vector, with Base64 on the encrypted side and UTF-8 on the
' plain side.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Partial Public Class Functions

    ''' <summary>
    ''' Tipo selects the source row. With "O", the template of the object's system is used. With
    ''' "S", the parent system's template is used, or the general template of type P when there is
    ''' no parent. Only rows dated strictly before today are considered, so a row this method
    ''' inserts today is not picked up as a source by a later call on the same day.
    ''' </summary>
    Public Sub CriarTempos(ByVal Tipo As String, ByVal CodEntidade As String)

        '-------------------------------------------------------------------
        ' CRIAR TEMPOS A PARTIR DE OUTRO EQUIVALENTE
        '-------------------------------------------------------------------

        Dim SelT As String = String.Empty
        Dim HT As PeriodoTrabalho
        ' Param(27) declares 28 slots, indexes 0 to 27, one for each column written to TempoReq;
        ' every slot is filled before the insert.
        Dim Param(27) As Param

        Dim HR As New Parametros With {.Produto = Produto}
        Dim PR As New Properties With {.Produto = Produto}

        Dim Obj As New Objecto
        Dim ST As New Parametros.Sistema
        Dim T As New TimeSpan
        Dim NrHoras As Double = 0

#Region "Buscar tempo padrão"

        ' Tipo is compared upper-cased, so "o" and "s" behave like "O" and "S".
        Select Case Tipo.ToUpper
            Case "O"
                Obj.CodObjecto = CodEntidade
                ' Loading the object makes its CodSistema known; the query then looks up that
                ' system's template, not a row for the object itself.
                CarregarObjecto(Obj, "", "")
                ' TOP 1 with ORDER BY DatAptTmp DESC picks the most recent template before today;
                ' CodTipReg is matched in either letter case.
                SelT = "SELECT TOP 1 FlgAptTmp, SegTmpIni, SegTmpFim, SegTmpVal, TerTmpIni, " & _
                       "TerTmpFim, TerTmpVal, QuaTmpIni, QuaTmpFim, QuaTmpVal, QuiTmpIni, QuiTmpFim, " & _
                       "QuiTmpVal, SexTmpIni, SexTmpFim, SexTmpVal, SabTmpIni, SabTmpFim, SabTmpVal, " & _
                       " DomTmpIni, DomTmpFim, DomTmpVal, ValTmpSem FROM TempoReq WHERE (CodTipReg = 'S' OR CodTipReg = 's') " & _
                       "AND CodSistem = '" & FixString(Obj.CodSistema) & "' AND DatAptTmp < " & FData(Now.Date) & " ORDER BY DatAptTmp DESC"
            Case "S"
                ST.CodSistema = CodEntidade
                HR.CarregarSistema(ST)
                ' A system with a parent takes the parent's latest S template. A top-level system
                ' falls back to the latest P template, which has no system filter.
                If ST.CodSistemaPai <> "" Then
                    SelT = "SELECT TOP 1 FlgAptTmp, SegTmpIni, SegTmpFim, SegTmpVal, TerTmpIni, " & _
                           "TerTmpFim, TerTmpVal, QuaTmpIni, QuaTmpFim, QuaTmpVal, QuiTmpIni, QuiTmpFim, " & _
                           "QuiTmpVal, SexTmpIni, SexTmpFim, SexTmpVal, SabTmpIni, SabTmpFim, SabTmpVal, " & _
                           " DomTmpIni, DomTmpFim, DomTmpVal, ValTmpSem FROM TempoReq WHERE (CodTipReg = 'S' OR CodTipReg = 's') " & _
                           "AND CodSistem = '" & FixString(ST.CodSistemaPai) & "' AND DatAptTmp < " & FData(Now.Date) & " ORDER BY DatAptTmp DESC"
                Else
                    SelT = "SELECT TOP 1 FlgAptTmp, SegTmpIni, SegTmpFim, SegTmpVal, TerTmpIni, " & _
                           "TerTmpFim, TerTmpVal, QuaTmpIni, QuaTmpFim, QuaTmpVal, QuiTmpIni, QuiTmpFim, " & _
                           "QuiTmpVal, SexTmpIni, SexTmpFim, SexTmpVal, SabTmpIni, SabTmpFim, SabTmpVal, " & _
                           " DomTmpIni, DomTmpFim, DomTmpVal, ValTmpSem FROM TempoReq WHERE (CodTipReg = 'P' OR CodTipReg = 'p') " & _
                           "AND DatAptTmp < " & FData(Now.Date) & " ORDER BY DatAptTmp DESC"
                End If
        End Select

#End Region

        ' DS is not declared in this method; it is shared with the rest of the class and is
        ' cleared at Sair on every exit path.
        DS = BDSelect(SelT)
        ' With no table or no row there is nothing to copy, so no record is inserted.
        If DS.Tables.Count = 0 Then GoTo Sair
        If DS.Tables(0).Rows.Count = 0 Then GoTo Sair

#Region "Inserir tempos para o sistema ou objecto"

        Try

            With DS.Tables(0).Rows(0)

                Param(0).Campo = "UltAptTmp"
                Param(0).Tipo = DbType.Double
                ' The new row's key comes from CalcularCódigoTempoReq.
                Param(0).Valor = CalcularCódigoTempoReq()

                Param(1).Campo = "CodTipReg"
                Param(1).Tipo = DbType.String
                Param(1).Valor = Tipo.ToUpper

                Param(2).Campo = "CodObjeto"
                Param(2).Tipo = DbType.String

                ' An object record stores only the object code and a system record only the system
                ' code; the other column is written as an empty string.
                If Tipo.ToUpper = "O" Then
                    Param(2).Valor = Obj.CodObjecto
                Else
                    Param(2).Valor = ""
                End If

                Param(3).Campo = "CodSistem"
                Param(3).Tipo = DbType.String
                If Tipo.ToUpper = "S" Then
                    Param(3).Valor = ST.CodSistema
                Else
                    Param(3).Valor = ""
                End If

                Param(4).Campo = "DatAptTmp"
                Param(4).Tipo = DbType.DateTime
                ' The copy is dated today, so it becomes the most recent entry for the entity.
                Param(4).Valor = Now.Date

                Param(5).Campo = "FlgAptTmp"
                Param(5).Tipo = DbType.Boolean
                Param(5).Valor = If(Not .IsNull("FlgAptTmp"), .Item("FlgAptTmp"), False)

                ' Working hours from the program properties fill any null start or end time, one
                ' pair per weekday.
                HT = PR.HorárioTrabalho

                Param(6).Campo = "SegTmpIni"
                Param(6).Tipo = DbType.DateTime
                Param(6).Valor = If(Not .IsNull("SegTmpIni"), .Item("SegTmpIni"), HT.InicioTrabalho)

                Param(7).Campo = "SegTmpFim"
                Param(7).Tipo = DbType.DateTime
                Param(7).Valor = If(Not .IsNull("SegTmpFim"), .Item("SegTmpFim"), HT.FimTrabalho)

                ' Each day's fallback value is the span in hours between that day's start and end,
                ' taken after their own fallbacks; for example, start 09:00 and end 17:30 give
                ' 8.5. A non-null stored value always wins over this computed span.
                T = CDate(Param(7).Valor) - CDate(Param(6).Valor)
                Param(8).Campo = "SegTmpVal"
                Param(8).Tipo = DbType.Double
                Param(8).Valor = If(Not .IsNull("SegTmpVal"), .Item("SegTmpVal"), T.TotalHours)

                Param(9).Campo = "TerTmpIni"
                Param(9).Tipo = DbType.DateTime
                Param(9).Valor = If(Not .IsNull("TerTmpIni"), .Item("TerTmpIni"), HT.InicioTrabalho)

                Param(10).Campo = "TerTmpFim"
                Param(10).Tipo = DbType.DateTime
                Param(10).Valor = If(Not .IsNull("TerTmpFim"), .Item("TerTmpFim"), HT.FimTrabalho)

                T = CDate(Param(10).Valor) - CDate(Param(9).Valor)
                Param(11).Campo = "TerTmpVal"
                Param(11).Tipo = DbType.Double
                Param(11).Valor = If(Not .IsNull("TerTmpVal"), .Item("TerTmpVal"), T.TotalHours)

                Param(12).Campo = "QuaTmpIni"
                Param(12).Tipo = DbType.DateTime
                Param(12).Valor = If(Not .IsNull("QuaTmpIni"), .Item("QuaTmpIni"), HT.InicioTrabalho)

                Param(13).Campo = "QuaTmpFim"
                Param(13).Tipo = DbType.DateTime
                Param(13).Valor = If(Not .IsNull("QuaTmpFim"), .Item("QuaTmpFim"), HT.FimTrabalho)

                T = CDate(Param(13).Valor) - CDate(Param(12).Valor)
                Param(14).Campo = "QuaTmpVal"
                Param(14).Tipo = DbType.Double
                Param(14).Valor = If(Not .IsNull("QuaTmpVal"), .Item("QuaTmpVal"), T.TotalHours)

                Param(15).Campo = "QuiTmpIni"
                Param(15).Tipo = DbType.DateTime
                Param(15).Valor = If(Not .IsNull("QuiTmpIni"), .Item("QuiTmpIni"), HT.InicioTrabalho)

                Param(16).Campo = "QuiTmpFim"
                Param(16).Tipo = DbType.DateTime
                Param(16).Valor = If(Not .IsNull("QuiTmpFim"), .Item("QuiTmpFim"), HT.FimTrabalho)

                T = CDate(Param(16).Valor) - CDate(Param(15).Valor)
                Param(17).Campo = "QuiTmpVal"
                Param(17).Tipo = DbType.Double
                Param(17).Valor = If(Not .IsNull("QuiTmpVal"), .Item("QuiTmpVal"), T.TotalHours)

                Param(18).Campo = "SexTmpIni"
                Param(18).Tipo = DbType.DateTime
                Param(18).Valor = If(Not .IsNull("SexTmpIni"), .Item("SexTmpIni"), HT.InicioTrabalho)

                Param(19).Campo = "SexTmpFim"
                Param(19).Tipo = DbType.DateTime
                Param(19).Valor = If(Not .IsNull("SexTmpFim"), .Item("SexTmpFim"), HT.FimTrabalho)

                T = CDate(Param(19).Valor) - CDate(Param(18).Valor)
                Param(20).Campo = "SexTmpVal"
                Param(20).Tipo = DbType.Double
                Param(20).Valor = If(Not .IsNull("SexTmpVal"), .Item("SexTmpVal"), T.TotalHours)

                Param(21).Campo = "SabTmpIni"
                Param(21).Tipo = DbType.DateTime
                Param(21).Valor = If(Not .IsNull("SabTmpIni"), .Item("SabTmpIni"), HT.InicioTrabalho)

                Param(22).Campo = "SabTmpFim"
                Param(22).Tipo = DbType.DateTime
                Param(22).Valor = If(Not .IsNull("SabTmpFim"), .Item("SabTmpFim"), HT.FimTrabalho)

                T = CDate(Param(22).Valor) - CDate(Param(21).Valor)
                Param(23).Campo = "SabTmpVal"
                Param(23).Tipo = DbType.Double
                Param(23).Valor = If(Not .IsNull("SabTmpVal"), .Item("SabTmpVal"), T.TotalHours)

                Param(24).Campo = "DomTmpIni"
                Param(24).Tipo = DbType.DateTime
                Param(24).Valor = If(Not .IsNull("DomTmpIni"), .Item("DomTmpIni"), HT.InicioTrabalho)

                Param(25).Campo = "DomTmpFim"
                Param(25).Tipo = DbType.DateTime
                Param(25).Valor = If(Not .IsNull("DomTmpFim"), .Item("DomTmpFim"), HT.FimTrabalho)

                T = CDate(Param(25).Valor) - CDate(Param(24).Valor)
                Param(26).Campo = "DomTmpVal"
                Param(26).Tipo = DbType.Double
                Param(26).Valor = If(Not .IsNull("DomTmpVal"), .Item("DomTmpVal"), T.TotalHours)

                ' This is the mean daily hours over the seven day values as finally chosen; for
                ' example, five days of 8 and two of 0 give 40 / 7 ≈ 5.71.
                NrHoras = CDbl((CDbl(Param(8).Valor) + CDbl(Param(11).Valor) + CDbl(Param(14).Valor) + _
                                CDbl(Param(17).Valor) + CDbl(Param(20).Valor) + CDbl(Param(23).Valor) + _
                                CDbl(Param(26).Valor)) / 7)

                Param(27).Campo = "ValTmpSem"
                Param(27).Tipo = DbType.Double
                ' The stored weekly value is kept when present; the computed mean is used only
                ' when it is null.
                Param(27).Valor = If(Not .IsNull("ValTmpSem"), .Item("ValTmpSem"), NrHoras)

                ' All 28 parameters are written as a single row.
                BDInserir("TempoReq", Param)

            End With

        Catch ex As Exception
            ' Any failure while building or inserting the row is shown in the error dialog instead
            ' of propagating to the caller.
            Dim ER As New Erro With {.Produto = Produto}
            ER.CodErro.Text = ex.Message
            ER.ShowDialog()
        End Try

#End Region

Sair:

        DS.Clear()

    End Sub

    ''' <summary>
    ''' Reverses Encriptar: it Base64-decodes Texto, decrypts it with DES using the same key and
    ''' vector, and reads the bytes as UTF-8. Null or empty input returns an empty string. So does
    ''' any failure, such as text that is not valid Base64 or does not decrypt with valid padding.
    ''' </summary>
    Public Function Desencriptar(ByVal Texto As String) As String

        '-------------------------------------------------------------------
        ' DESENCRIPTAR UMA STRING
        '-------------------------------------------------------------------

        If Not String.IsNullOrEmpty(Texto) Then
            Try
                Dim Key As Byte() = Encoding.UTF8.GetBytes("CHANGEME")
                Dim vector As Byte() = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
                Dim inputByteArray As Byte() = Convert.FromBase64String(Texto)

                Dim cryptoProvider As New DESCryptoServiceProvider()
                Dim ms As New MemoryStream()
                Dim cs As New CryptoStream(ms, cryptoProvider.CreateDecryptor(Key, vector), CryptoStreamMode.Write)

                cs.Write(inputByteArray, 0, inputByteArray.Length)
                ' FlushFinalBlock processes the last block and removes the padding; without it the
                ' final bytes would never reach ms.
                cs.FlushFinalBlock()

                ' The result is set through the function name, so it is what the function returns
                ' when it ends.
                Desencriptar = Encoding.UTF8.GetString(ms.ToArray())

            Catch es As Exception
                Return String.Empty
            End Try
        Else
            Return String.Empty
        End If

    End Function

    ''' <summary>
    ''' Returns the last second of the given day: the time is set to 23:59:59 on the same date, so a
    ''' value at 10:15 becomes 23:59:59 that day. Text that IsDate rejects, or any conversion
    ''' failure, gives DateTime.MinValue.
    ''' </summary>
    Function DiaCompleto(ByVal Data As String) As DateTime

        Dim R As DateTime = DateTime.MinValue
        Try

            If IsDate(Data) Then
                R = CDate(Data)
                R = R.Date
                R = R.AddHours(23)
                R = R.AddMinutes(59)
                R = R.AddSeconds(59)
            End If

            Return R

        Catch ex As Exception
            Return DateTime.MinValue
        End Try

    End Function

    ''' <summary>
    ''' Encrypts the UTF-8 bytes of Texto with DES in the provider's default mode and returns them
    ''' as Base64, the form Desencriptar expects. Null or empty input, or any failure, returns an
    ''' empty string.
    ''' </summary>
    Public Function Encriptar(ByVal Texto As String) As String

        '-------------------------------------------------------------------
        ' ENCRIPTAR UMA STRING
        '-------------------------------------------------------------------

        If Not String.IsNullOrEmpty(Texto) Then
            Dim Key As Byte() = Encoding.UTF8.GetBytes("CHANGEME")
            Dim vector As Byte() = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
            Dim inputByteArray As Byte() = Encoding.UTF8.GetBytes(Texto)
            Try
                Dim cryptoProvider As New DESCryptoServiceProvider()
                Dim ms As New MemoryStream()
                Dim cs As New CryptoStream(ms, cryptoProvider.CreateEncryptor(Key, vector), CryptoStreamMode.Write)

                cs.Write(inputByteArray, 0, inputByteArray.Length)
                ' The final block and its padding are written only on this flush; reading ms
                ' before it would give a truncated result.
                cs.FlushFinalBlock()

                Encriptar = Convert.ToBase64String(ms.ToArray())
            Catch ex As Exception
                Return String.Empty
            End Try

        Else
            Return String.Empty
        End If

    End Function

    ''' <summary>
    ''' Adds the next level of cost centres under Node's children and returns the same Node, changed
    ''' in place. A child is queried when it has no children yet or is shown in bold, so a bold node
    ''' is queried again even after it was expanded. With Inactivo False, inactive centres are left
    ''' out.
    ''' </summary>
    Public Function ExpandirCentroCusto(ByRef Node As TreeNode, ByVal Inactivo As Boolean) As TreeNode

        '-------------------------------------------------------------------
        ' CARREGAR CENTROS DE CUSTO
        '-------------------------------------------------------------------

        Dim PaiCod As String = String.Empty
        Dim SelC As String = String.Empty
        Dim Cond As String = String.Empty
        Dim Dsc As New DscParametros

        Dim PR As New Properties With {.Produto = Produto}
        Dim Idioma As Integer = PR.Idioma

        ' Builds a quoted, comma-separated list of parent codes for the IN clause; for example,
        ' tags A and B give 'A', 'B'.
        For Each N As TreeNode In Node.Nodes
            If N.Nodes.Count = 0 Or (Not N.NodeFont Is Nothing AndAlso N.NodeFont.Style = FontStyle.Bold) Then
                PaiCod = PaiCod & If(PaiCod = "", "'", ", '") & FixString(CStr(N.Tag)) & "'"
            End If
        Next

        If Not Inactivo Then
            ' The boolean literal depends on the database engine. For any other engine no filter
            ' is added and inactive centres are returned as well. A null FlgActivo counts as
            ' active.
            If PR.MotorBD = "JET" Then
                Cond = "AND (FlgActivo IS NULL OR FlgActivo = True) "
            ElseIf PR.MotorBD = "SQL" Then
                Cond = "AND (FlgActivo IS NULL OR FlgActivo = 1) "
            End If
        End If

        ' If no child qualifies, no query runs and Node comes back unchanged.
        If PaiCod <> "" Then
            SelC = "SELECT CodCenPai, CodCenCst, " & Dsc.DscCentroCusto(Idioma) & ", FlgActivo" & _
                   " FROM Cencusto " & _
                   "WHERE CodCenPai IN (" & PaiCod & ") " & Cond & _
                   "ORDER BY CodCenCst"

            Using DS As DataSet = BDSelect(SelC)

                If DS.Tables.Count = 0 Then GoTo Sair

                Try

                    For Each DR As DataRow In DS.Tables(0).Rows

                        ' Rows with a null or empty centre code are skipped.
                        If Not DR.IsNull("CodCenCst") AndAlso DR("CodCenCst") <> "" Then

                            For Each N As TreeNode In Node.Nodes

                                If N.Tag = DR("CodCenPai") Then

                                    ' An inactive centre, meaning FlgActivo is present and False,
                                    ' is drawn grey with image 44; all others are drawn black with
                                    ' image 5.
                                    Dim TN As New TreeNode With { _
                                                 .ForeColor = If(Not DR.IsNull("FlgActivo") AndAlso Not CBool(DR("FlgActivo")), _
                                                        Color.Gray, Color.Black), .Tag = DR("CodCenCst"), _
                                                 .Text = DR("CodCenCst") & Dsc.DscCentroCusto(DR, Idioma, True), _
                                                 .ImageIndex = If(Not DR.IsNull("FlgActivo") AndAlso Not CBool(DR("FlgActivo")), _
                                                        44, 5), _
                                                 .SelectedImageIndex = If(Not DR.IsNull("FlgActivo") AndAlso Not CBool(DR("FlgActivo")), _
                                                        44, 5)}

                                    ' A code already present under that parent is skipped, so
                                    ' re-expanding a bold node does not duplicate its children.
                                    If N.Nodes.OfType(Of TreeNode).FirstOrDefault(Function(A) A.Tag = TN.Tag) Is Nothing Then
                                        N.Nodes.Add(TN)
                                    End If

                                End If

                            Next

                        End If

                    Next

                Catch ex As Exception
                    Dim ER As New Erro With {.Produto = Produto}
                    ER.CodErro.Text = ex.Message
                    ER.ShowDialog()
                End Try

Sair:

                ' The set is cleared on every path, including the GoTo taken when no table came
                ' back.
                DS.Clear()

            End Using

            '-------------------------------------------------------------------

        End If

        GC.Collect()

        Return Node

    End Function

    ''' <summary>
    ''' Adds the next level of locations under each childless child of Node and returns the same
    ''' Node, changed in place. Unlike the cost-centre version, it has no active filter and no
    ''' duplicate check. Only childless nodes are queried, so a node that already has children is
    ''' not reloaded.
    ''' </summary>
    Public Function ExpandirLocalizacao(ByRef Node As TreeNode) As TreeNode

        '-------------------------------------------------------------------
        ' CARREGAR LOCALIZAÇÕES
        '-------------------------------------------------------------------

        Dim PaiCod As String = String.Empty
        Dim SelC As String = String.Empty

        For Each N As TreeNode In Node.Nodes
            If N.Nodes.Count = 0 Then
                ' Only nodes without children contribute their Tag to the IN list.
                PaiCod = PaiCod & If(PaiCod = "", "'", ", '") & FixString(CStr(N.Tag)) & "'"
            End If
        Next

        If PaiCod <> "" Then
            SelC = "SELECT CodPaiLoc, CodLocObj, DscLocObj" & _
                     " FROM LocaisObj WHERE CodPaiLoc IN (" & PaiCod & ") " & _
                     "ORDER BY CodLocObj"

            Using DS As DataSet = BDSelect(SelC)

                If DS.Tables.Count = 0 Then GoTo Sair

                Try

                    For Each DR As DataRow In DS.Tables(0).Rows
                        If Not DR.IsNull("CodLocObj") AndAlso DR("CodLocObj") <> "" Then
                            For Each N As TreeNode In Node.Nodes
                                ' A row is attached only under the child whose Tag equals its
                                ' parent code; rows whose parent is not among the children are
                                ' ignored.
                                If N.Tag = DR("CodPaiLoc") Then
                                    Dim TN As New TreeNode With {.Tag = DR("CodLocObj"), .Text = DR("CodLocObj")}
                                    ' The description is appended only when present, giving "code
                                    ' - description"; otherwise the text is the code alone.
                                    If Not DR.IsNull("DscLocObj") AndAlso DR("DscLocObj") <> "" Then
                                        TN.Text = TN.Text & " - " & DR("DscLocObj")
                                    End If
                                    TN.ImageIndex = 5
                                    TN.SelectedImageIndex = 5
                                    N.Nodes.Add(TN)
                                End If
                            Next
                        End If
                    Next

                Catch ex As Exception
                    ' Errors while building nodes are shown in the error dialog, and the nodes
                    ' added so far remain in the tree.
                    Dim ER As New Erro With {.Produto = Produto}
                    ER.CodErro.Text = ex.Message
                    ER.ShowDialog()
                End Try

Sair:

                DS.Clear()

            End Using

            '-------------------------------------------------------------------

        End If

        Return Node

    End Function

End Class
