' Loads lookup records for a reception against an order into the form: object, work order,
' document references, budget line and document type. Each loader compares its cached record's
' code with the code in the matching control's Tag, queries again only when they differ, then
' writes the code back to Tag and the text to the control. CarregarOT calls CarregarObjecto and
' then applies the work order's own entity. Both can switch the entity mode through CenCusto.Tag
' and VerificarEntidade before loading a cost centre or customer. When Alterar is set, the loaders
' finish by re-checking buttons or the cost document.
Imports WindowsControl
Imports ObsaRen

Partial Public Class RegEncOutroRec
    Inherits System.Windows.Forms.Form

#Region "Carregar Dados"
    Public Sub CarregarObjecto()
        With RegObjecto 'Objecto
            ' The record is reloaded only when its code is empty or differs from the Tag.
            ' Otherwise the cached record is reused and only the display is refreshed.
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then
                .CodObjecto = CodObjecto.Tag
                ' A login tied to a cost centre filters by entity type "I", and one tied to a
                ' customer uses type "E", each with the login's code. Any other login uses the
                ' user-based overload.
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then 'Caso a consulta de objectos esteja restrigida a um determinado Centro de Custo
                    Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then 'Caso a consulta de objectos esteja restrigida a um determinado Cliente
                    Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If
            End If
            ' Keeps Tag in step with the loaded record's code, which the next call's comparison
            ' relies on.
            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            If .Activo Then
                CodObjecto.ForeColor = SystemColors.WindowText
            Else
                CodObjecto.ForeColor = Color.Gray
            End If
            '
            If .TipoEntidade = "I" Then
                ' VerificarEntidade runs only when the mode actually changes. Type "I" links to a
                ' cost centre and type "E" to a customer. Any other type leaves the entity fields
                ' as they were.
                If CenCusto.Tag <> "CenCusto" Then
                    CenCusto.Tag = "CenCusto"
                    VerificarEntidade()
                End If
                CodCenCusto.Tag = .CodCenCusto
                CarregarCentroCusto()
            ElseIf .TipoEntidade = "E" Then
                If CenCusto.Tag <> "Cliente" Then
                    CenCusto.Tag = "Cliente"
                    VerificarEntidade()
                End If
                CodCenCusto.Tag = .CodCliente
                CarregarCliente()
            End If
            ' The system code is always taken from the loaded object, whatever its entity type.
            CodSistema = .CodSistema
        End With
        ' The button check only runs when the form is in edit mode.
        If Alterar Then VerificarBotoes()
    End Sub
    Public Sub CarregarOT()
        With RegOT1
            If String.IsNullOrEmpty(.CodOT) OrElse .CodOT <> CodOT.Tag Then
                .CodOT = CodOT.Tag
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then 'Caso a consulta de objectos esteja restrigida a um determinado Centro de Custo
                    Funções.CarregarOT(RegOT1, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then 'Caso a consulta de objectos esteja restrigida a um determinado Cliente
                    Funções.CarregarOT(RegOT1, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarOT(RegOT1, Principal.Utilizador)
                End If
            End If
            CodOT.Tag = .CodOT
            CodOT.Text = .Texto.ToUpper
            ' Known status codes map to localised strings. An unknown or empty code blanks the
            ' status label.
            Select Case .EstadoOT
                Case "PR" : EstadoOT.Text = Funções.LoadString("F0417")
                Case "EM" : EstadoOT.Text = Funções.LoadString("F0418")
                Case "TM" : EstadoOT.Text = Funções.LoadString("F0419")
                Case "HI" : EstadoOT.Text = Funções.LoadString("F2943")
                Case "NR" : EstadoOT.Text = Funções.LoadString("F2349")
                Case Else : EstadoOT.Text = ""
            End Select
            '
            If .CodOT <> "" Then
                ' A work order sets the object and entity after CarregarObjecto has applied the
                ' object's own entity. The work order's cost centre or customer and system code
                ' therefore take precedence.
                CodObjecto.Tag = .CodObjecto : CarregarObjecto()
                '
                If .TipoEntidade = "I" Then
                    If CenCusto.Tag <> "CenCusto" Then
                        CenCusto.Tag = "CenCusto"
                        VerificarEntidade()
                    End If
                    CodCenCusto.Tag = .CodCenCusto
                    CarregarCentroCusto()
                ElseIf .TipoEntidade = "E" Then
                    If CenCusto.Tag <> "Cliente" Then
                        CenCusto.Tag = "Cliente"
                        VerificarEntidade()
                    End If
                    CodCenCusto.Tag = .CodCliente
                    CarregarCliente()
                End If
                CodSistema = .CodSistema
            End If
        End With
        If Alterar Then VerificarBotoes()
    End Sub
    ''' <summary>
    ''' Fills the reference drop-down from expenses linked to this order. In "IncluirRecOutro" mode
    ''' it also prefills the document fields from the most recent linked expense, or resets them to
    ''' defaults.
    ''' </summary>
    Public Sub CarregarRefDocCadap()
        Dim CMD As String = String.Empty
        Dim Entries As New WindowsControl.AutoCompleteEntryCollection
        Dim Existe As Boolean = False
        RefDocumento.Items.Clear()
        '
        CMD = "SELECT Gastos.CodRefere FROM Cadap LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos " &
              "WHERE Cadap.UltRqcEnc = " & CodIntEncomenda &
              " GROUP BY Gastos.CodRefere ORDER BY Gastos.CodRefere"
        DS = Funções.BDSelect(CMD)
        ' Tables.Count is used as a Boolean, so any nonzero count means a result table came back.
        If DS.Tables.Count Then
            Try
                For Each DR As DataRow In DS.Tables(0).Rows
                    ' Null and empty references are skipped. GROUP BY already yields each
                    ' reference once, so each drop-down entry is distinct.
                    If Not DR.IsNull("CodRefere") AndAlso DR("CodRefere") <> "" Then
                        Entries.Add(New WindowsControl.AutoCompleteEntry(DR("CodRefere"), DR("CodRefere")))
                    End If
                Next
            Catch EX As Exception
            End Try
        End If
        ' DS is cleared before it is reused for the second query.
        DS.Clear()
        RefDocumento.Items.AddRange(Entries)
        '
        If Me.Tag = "IncluirRecOutro" Then 'Rececao outras despesas
            ' TOP 1 with UltAptReg DESC picks the most recently registered expense for this order.
            CMD = "SELECT TOP 1 Gastos.CodTipMov, Gastos.CodRefere, Gastos.DscGastos, TipMovimento.TxtRef01_, Gastos.CodRef01_, " &
                  "TipMovimento.TxtRef02_, Gastos.CodRef02_ FROM ((Cadap LEFT JOIN Gastos ON Cadap.CodGastos = Gastos.CodGastos) " &
                  "LEFT JOIN TipMovimento ON Gastos.CodTipMov = TipMovimento.CodTipMov) WHERE Cadap.UltRqcEnc = " & CodIntEncomenda &
                  " ORDER BY Cadap.UltAptReg DESC"
            DS = Funções.BDSelect(CMD)
            ' Both a table and at least one row are needed before Rows(0) is read.
            If DS.Tables.Count AndAlso DS.Tables(0).Rows.Count Then
                Try
                    With DS.Tables(0).Rows(0)
                        CodTipoDocumento.Tag = If(Not .IsNull("CodTipMov"), .Item("CodTipMov"), "")
                        CodTipoDocumento.Text = CodTipoDocumento.Tag.ToString.ToUpper
                        RefDocumento.Text = If(Not .IsNull("CodRefere"), .Item("CodRefere"), "")
                        DscDocCusto.Text = If(Not .IsNull("DscGastos"), .Item("DscGastos"), "")
                        ' The description is only editable when the previous expense had none.
                        DscDocCusto.Enabled = String.IsNullOrEmpty(DscDocCusto.Text)
                        '
                        LBRef01.Text = If(Not .IsNull("TxtRef01_") AndAlso .Item("TxtRef01_") <> "", .Item("TxtRef01_") & ":", Funções.LoadString("F0087") & ":")
                        Ref01.Text = If(Not .IsNull("CodRef01_"), .Item("CodRef01_"), "")
                        ' Both references are locked because they come from the earlier expense.
                        Ref01.Enabled = False
                        LBRef02.Text = If(Not .IsNull("TxtRef02_") AndAlso .Item("TxtRef02_") <> "", .Item("TxtRef02_") & ":", Funções.LoadString("F0088") & ":")
                        Ref02.Text = If(Not .IsNull("CodRef02_"), .Item("CodRef02_"), "")
                        Ref02.Enabled = False

                    End With
                    ' Existe is set only after every field is assigned. An exception midway leaves
                    ' it False, so the defaults below overwrite any partly filled fields.
                    Existe = True
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
            '
            If Existe = False Then
                ' Defaults clear the document type and reference, seed the description with the
                ' order's description, and leave all fields editable.
                CodTipoDocumento.Tag = ""
                CodTipoDocumento.Text = ""
                RefDocumento.Text = ""
                DscDocCusto.Text = DscEncomenda
                DscDocCusto.Enabled = True
                LBRef01.Text = Funções.LoadString("F0087") & ":"
                Ref01.Text = ""
                Ref01.Enabled = True
                LBRef02.Text = Funções.LoadString("F0088") & ":"
                Ref02.Text = ""
                Ref02.Enabled = True
            End If
        End If
    End Sub
    Public Sub CarregarRubrica()
        With RegRubrica
            ' Same cache check as the other loaders, so the budget line record is reloaded only
            ' when its code changes.
            If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubrica.Tag Then
                .CodRubrica = CodRubrica.Tag
                Parametros.CarregarRubrica(RegRubrica, True)
            End If
            CodRubrica.Tag = .CodRubrica
            CodRubrica.Text = .Texto.ToUpper
        End With
    End Sub
    Public Sub CarregarTipoDocumento()
        With RegTipoDocumento
            If String.IsNullOrEmpty(.CodTipoDocumento) OrElse .CodTipoDocumento <> CodTipoDocumento.Tag Then
                .CodTipoDocumento = CodTipoDocumento.Tag
                Parametros.CarregarTipoDocumento(RegTipoDocumento)
            End If
            CodTipoDocumento.Tag = .CodTipoDocumento
            ' The record's text is shown only when it equals "<-->". Otherwise the uppercased code
            ' is shown, e.g. code "fa" displays as "FA".
            CodTipoDocumento.Text = If(.Texto = "<-->", .Texto.ToUpper, .CodTipoDocumento.ToUpper)
            '
            LBRef01.Text = If(.TxtRef01 <> "", .TxtRef01 & ":", Funções.LoadString("F0087") & ":")
            LBRef02.Text = If(.TxtRef02 <> "", .TxtRef02 & ":", Funções.LoadString("F0088") & ":")
            ' The cost document check only runs in edit mode, after the captions are updated.
            If Alterar Then VerificarDocumentoCusto()
        End With
    End Sub
#End Region
End Class
