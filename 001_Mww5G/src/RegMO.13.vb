' Part of a form class that decides, from the string in the form's Tag, whether the current user
' may open or add a cost record, and keeps the form's input controls consistent with what has been
' entered. Document and item tags need both a licensing check and a permission code, while
' register and work-order tags need only a permission code. Once a code is filled, the button
' logic leaves only the work-order inputs or only the object inputs active. The document lookup
' fills and locks the description and reference fields from a matching Gastos row, and the origin
' routine relabels the shared cost-centre code box for either a cost centre or a client.
Imports System.Windows.Forms

Partial Public Class RegMO
    Inherits System.Windows.Forms.Form

    'Atributos de Funcionalidades

    Public Function VerificarAcesso() As Boolean

        'ABRIR

        'Abrir Documento de Custo
        If Me.Tag = "AbrirDocItemCusto" Then

            ' The licence check runs first, and AndAlso skips the permission check when it fails.
            If Me.Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then Return True
            ' Falling through to Exit Function returns the Boolean default False, and any tag not
            ' listed in this chain also returns False.
            Exit Function

        ElseIf Me.Tag = "AbrirItemCusto" Then

            If Me.Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then Return True
            Exit Function

            'Abrir Centros de Custos, Associados aos Objectos ou OT's
        ElseIf Me.Tag = "AbrirRegisto" Then

            ' Register tags use only the permission code, with no licence check.
            If Funções.VerificarAcesso(Principal.Utilizador, "PAR008", True) Then Return True
            Exit Function

            'Abrir Ordem de Trabalho associado ao Objecto
        ElseIf Me.Tag = "AbrirRegistoOT" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then Return True
            Exit Function

            'Incluir Documento de Custo
        ElseIf Me.Tag = "IncluirDocItemCusto" Then

            If Me.Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then Return True
            Exit Function

        ElseIf Me.Tag = "IncluirItemCusto" Then

            If Me.Licenciamento.VerificarCORC(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "CST001", True) Then Return True
            Exit Function

            'Incluir Centros de Custos, Associados aos Objectos ou OT's
        ElseIf Me.Tag = "IncluirRegisto" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "PAR008", True) Then Return True
            Exit Function

            'Incluir Ordem de Trabalho Associado ao Objecto
        ElseIf Me.Tag = "IncluirRegistoOT" Then

            If Funções.VerificarAcesso(Principal.Utilizador, "MAN001", True) Then Return True
            Exit Function
        End If

    End Function
    ''' <summary>
    ''' A filled work-order code takes priority over a filled object code, and the "&lt;--&gt;"
    ''' placeholder counts as empty, so it does not lock the other inputs.
    ''' </summary>
    Public Sub VerificarBotões()

        If Not Me.CodOT.Text = String.Empty And Not Me.CodOT.Text = "<-->" Then

            Me.CodOT.Enabled = True
            Me.OT.Enabled = True
            Me.CodObjecto.Enabled = False
            Me.Objecto.Enabled = False
            Me.CodCenCusto.Enabled = False
            Me.CenCusto.Enabled = False

        ElseIf Not Me.CodObjecto.Text = String.Empty And Not Me.CodObjecto.Text = "<-->" Then

            Me.CodOT.Enabled = False
            Me.OT.Enabled = False
            Me.CodObjecto.Enabled = True
            Me.Objecto.Enabled = True
            Me.CodCenCusto.Enabled = False
            Me.CenCusto.Enabled = False

        Else

            Me.CodOT.Enabled = True
            Me.OT.Enabled = True
            Me.CodObjecto.Enabled = True
            Me.Objecto.Enabled = True
            Me.CodCenCusto.Enabled = True
            Me.CenCusto.Enabled = True

            ' When every input is free and the last key was not Shift+Tab, focus moves forward
            ' from the field just left: from CodOT to Objecto, and from CodObjecto to CenCusto.
            ' Backward tabbing keeps the default order.
            If Not Me.Key = Keys.Shift + Keys.Tab Then

                If Me.ControlFocus = "CodOT" Then

                    Me.CenCusto.State = VisualStyles.PushButtonState.Normal
                    Me.Objecto.Focus()

                ElseIf Me.ControlFocus = "CodObjecto" Then

                    Me.CenCusto.Focus()

                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' Looks up a Gastos row by movement type (kept in CodDocCusto.Tag), reference text and
    ''' supplier tag. An empty supplier tag matches rows whose supplier is null or blank.
    ''' </summary>
    Public Sub VerificarDocumentoCusto()

        Dim Instruções As String = String.Empty
        Dim DocumentoEcontrado As Boolean = False

        Instruções = "SELECT CodGastos, DscGastos, CodDocCst, CodRef01_, CodRef02_ FROM Gastos WHERE CodTipMov = '" & Funções.FixString(Me.CodDocCusto.Tag) & "' AND CodRefere = '" & Funções.FixString(Me.RefDocumento.Text) & "' " & If(String.IsNullOrEmpty(Me.CodFornecedor.Tag), "AND (CodForNcd IS NULL OR CodForNcd = '')", "AND CodForNcd = '" & Funções.FixString(Me.CodFornecedor.Tag) & "'")

        Using Tabela As DataSet = Funções.BDSelect(Instruções)

            If Not Tabela.Tables.Count = 0 AndAlso Not Tabela.Tables(0).Rows.Count = 0 Then

                Try

                    ' Only the first matching row is used, and null columns become empty strings.
                    ' The description and reference boxes are locked so they show the stored
                    ' document.
                    With Tabela.Tables(0).Rows(0)

                        Me.CodIntDocCusto = If(Not .IsNull("CodGastos"), .Item("CodGastos"), "")
                        Me.CodDocumentoCusto = If(Not .IsNull("CodDocCst"), .Item("CodDocCst"), "")
                        Me.DscDocCusto.Text = If(Not .IsNull("DscGastos"), .Item("DscGastos"), "")
                        Me.DscDocCusto.Enabled = False
                        Me.Ref01.Text = If(Not .IsNull("CodRef01_"), .Item("CodRef01_"), "")
                        Me.Ref01.Enabled = False
                        Me.Ref02.Text = If(Not .IsNull("CodRef02_"), .Item("CodRef02_"), "")
                        Me.Ref02.Enabled = False

                    End With

                    ' This is set only after every field was copied, so an exception leaves it
                    ' False and the reset branch below runs.
                    DocumentoEcontrado = True

                Catch Ex As Exception

                End Try

            End If

            Tabela.Clear()

        End Using

        ' With no match, the internal codes are cleared. The fields become editable only outside
        ' the two document tags, when Propriedades.TipoCusto is true and VerificarCORC passes with
        ' its second argument False.
        If Not DocumentoEcontrado Then

            Me.CodIntDocCusto = ""
            Me.CodDocumentoCusto = ""

            If Me.Tag <> "AbrirDocItemCusto" And Me.Tag <> "IncluirDocItemCusto" And Propriedades.TipoCusto And Licenciamento.VerificarCORC(Principal.Utilizador, False) Then

                Me.DscDocCusto.Enabled = True
                Me.Ref01.Enabled = True
                Me.Ref02.Enabled = True

            Else

                Me.DscDocCusto.Enabled = False
                Me.Ref01.Enabled = False
                Me.Ref02.Enabled = False

            End If

        End If

    End Sub
    ''' <summary>
    ''' CenCusto.Tag picks which record feeds the shared CodCenCusto box. The code goes into its Tag
    ''' and the uppercased text into its Text. Any other tag leaves the box as it is.
    ''' </summary>
    Public Sub VerificarOrigem()

        If Me.CenCusto.Tag = "CenCusto" Then

            Me.CenCusto.Text = Funções.LoadString("F0052")
            ' Inactive cost centres are shown in grey. MaxLength is 20 here and 10 for clients.
            Me.CodCenCusto.ForeColor = If(Me.RegCentroCusto.Inactivo, Color.Gray, SystemColors.WindowText)
            Me.CodCenCusto.Tag = If(Not String.IsNullOrEmpty(Me.RegCentroCusto.CodCenCusto), Me.RegCentroCusto.CodCenCusto, "")
            Me.CodCenCusto.Text = If(Not String.IsNullOrEmpty(Me.RegCentroCusto.Texto), Me.RegCentroCusto.Texto.ToUpper, "")
            Me.CodCenCusto.MaxLength = 20

        ElseIf Me.CenCusto.Tag = "Cliente" Then

            Me.CenCusto.Text = Funções.LoadString("F0053")
            Me.CodCenCusto.ForeColor = SystemColors.WindowText
            Me.CodCenCusto.Tag = If(Not String.IsNullOrEmpty(Me.RegCliente.CodCliente), Me.RegCliente.CodCliente, "")
            Me.CodCenCusto.Text = If(Not String.IsNullOrEmpty(Me.RegCliente.Texto), Me.RegCliente.Texto.ToUpper, "")
            Me.CodCenCusto.MaxLength = 10

        End If

    End Sub

End Class
