''' <summary>
''' A filter dialog for inventory records. The user can enter a date range, an inventory code, a
''' description and a consolidated or not-consolidated choice, all optional. ProcurarRegistos checks
''' the dates and turns the filled criteria into three matching strings. Condição collects SQL
''' clauses that each start with AND. The shared MovArmazem.CondImprimir gets a bracketed report
''' formula of the same criteria, and MovArmazem.FiltroMovArmazem gets a readable summary. A search
''' runs from the button or from Enter in any input, and closes with OK only when the checks pass;
''' Escape closes with Cancel.
''' </summary>
Public Class ConjuntoInventario
    Private Funções As New ObsaRen.Functions
    Private Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Rebuilt from empty on every search that passes the checks. Each clause begins with "AND "
    ''' and ends with a space, so the string stays empty when no criterion is set.
    ''' </summary>
    Public Condição As String = String.Empty

#Region " Indicar nova Janela "
    ''' <summary>
    ''' Escape closes the dialog as cancelled and leaves Condição and the MovArmazem strings
    ''' unchanged.
    ''' </summary>
    Private Sub ConjuntoInventario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
#End Region

#Region " Ler Frase do Idioma "
    Private Sub ConjuntoInventario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The product is copied into both helpers before the captions below are loaded through
        ' LoadString.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções
            ' The Using block disposes the bitmap once the icon has been built from it.
            Using Imagem As System.Drawing.Bitmap = My.Resources.Filtro
                Me.Icon = ObsaRen.Win32.IconDoBitmap(Imagem)
            End Using
            Me.Text = .LoadString("F2072")
            Limpar.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")
            LBData.Text = .LoadString("F2073") & ":"
            LBDE.Text = .LoadString("F0006") & ":"
            LBA.Text = .LoadString("F0007") & ":"
            LBCodInventario.Text = .LoadString("F0181") & ":"
            LBDscInventario.Text = .LoadString("F0137") & ":"
            GBEstado.Text = .LoadString("F2074")
            Consolidado.Text = .LoadString("F2075")
            NConsolidado.Text = .LoadString("F1998")
        End With
    End Sub
#End Region

#Region " Validação TextBox "
    Private Sub CodInventario_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodInventario.GotFocus, DscInventario.GotFocus
        ' Shared by both text boxes, so typing after focus replaces the whole old value.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodInventario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodInventario.KeyDown, DscInventario.KeyDown
        ' Enter in the text boxes, check boxes or date fields runs the same search as the Procurar
        ' button.
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub
#End Region

#Region " Validação CheckBox "
    Private Sub Consolidado_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Consolidado.KeyDown, NConsolidado.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub
#End Region

#Region " Validação Datas"
    Private Sub DataInicio_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataInicio.KeyDown, DataFim.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub
#End Region

#Region " Limpar Ecrã "
    Private Sub Limpar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Limpar.Click
        LimparFiltro()
    End Sub

    ''' <summary>
    ''' Returns every input to its default and copies the product into the helpers again.
    ''' </summary>
    Sub LimparFiltro()
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        DataInicio.DateValue = ""
        DataFim.DateValue = ""
        CodInventario.Text = ""
        DscInventario.Text = ""
        Consolidado.Checked = False
        ' After a reset the not-consolidated box is still checked, so a search made right after
        ' clearing still adds the not-consolidated clause.
        NConsolidado.Checked = True
    End Sub
#End Region

#Region " Procurar Registos "
    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    Sub ProcurarRegistos()
        Dim ÊxportarCod As String = String.Empty
        Dim CodigoClsql As String = String.Empty

        ' A date that is filled but not parseable stops the search, and focus goes to that field.
        If Not String.IsNullOrEmpty(DataInicio.DateValue) And Not IsDate(DataInicio.DateValue) Then
            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataInicio.Focus()
            Exit Sub
        ElseIf Not String.IsNullOrEmpty(DataFim.DateValue) And Not IsDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.Focus()
            Exit Sub
        ElseIf Not String.IsNullOrEmpty(DataInicio.DateValue) And Not String.IsNullOrEmpty(DataFim.DateValue) Then
            ' Equal start and end dates pass; only a start later than the end is rejected.
            If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
                MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataFim.Focus()
                Exit Sub
            End If
        End If

        '---------- Condições Relatório ----------
        Condição = ""
        ' All three outputs are cleared first so criteria from an earlier search don't carry over.
        MovArmazem.CondImprimir = ""
        MovArmazem.FiltroMovArmazem = ""

        '---------- Data Inicio ----------
        If Not String.IsNullOrEmpty(DataInicio.DateValue) Then
            ' The start date is always the first criterion, so it assigns instead of appending.
            Condição = "AND (DatInvTar >= " & Funções.FData(DataInicio.DateValue) & ") "
            MovArmazem.CondImprimir = "({Inventario.DatInvTar} >= " & Funções.FImpData(DataInicio.DateValue) & ") "
            MovArmazem.FiltroMovArmazem = Funções.LoadString("F0023") & " " & DataInicio.DateValue & " "
        End If

        '---------- Data Fim ----------
        If Not String.IsNullOrEmpty(DataFim.DateValue) Then
            ' With no start date, the end date becomes the first clause. The report formula then
            ' has no leading AND, and the summary uses label F0024 instead of F0025.
            If String.IsNullOrEmpty(Condição) Then
                Condição = "AND (DatInvTar <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                MovArmazem.CondImprimir = "({Inventario.DatInvTar} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                MovArmazem.FiltroMovArmazem = Funções.LoadString("F0024") & " " & DataFim.DateValue & " "
            Else
                ' With both dates set, Condição becomes "AND (DatInvTar >= a) AND (DatInvTar <= b)
                ' " and CondImprimir becomes "(... >= c) AND (... <= d) ".
                Condição += "AND (DatInvTar <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                MovArmazem.CondImprimir += "AND ({Inventario.DatInvTar} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                MovArmazem.FiltroMovArmazem &= Funções.LoadString("F0025") & " " & DataFim.DateValue & " "
            End If
        End If

        '---------- Código Inventário ----------
        If Not String.IsNullOrEmpty(CodInventario.Text) Then
            ÊxportarCod = Funções.ValidarTextoImpressão(CodInventario.Text)
            ' The same text is cleaned twice: one result for the SQL condition and one for the
            ' report formula.
            CodigoClsql = Funções.ValidarTextoPesquisa(CodInventario.Text)

            If String.IsNullOrEmpty(Condição) Then
                Condição = "AND (CodInvTar LIKE '" & Funções.FixString(CodigoClsql) & "') "
                MovArmazem.CondImprimir = "({Inventario.CodInvTar} LIKE '" & Funções.FixString(ÊxportarCod) & "') "
                MovArmazem.FiltroMovArmazem = Funções.LoadString("F2069") & " " & CodInventario.Text
            Else
                Condição += "AND (CodInvTar LIKE '" & Funções.FixString(CodigoClsql) & "') "
                MovArmazem.CondImprimir += "AND ({Inventario.CodInvTar} LIKE '" & Funções.FixString(ÊxportarCod) & "') "
                ' Later criteria go on a new line of the summary, while the two dates stay on one
                ' line separated by spaces.
                MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F2069") & " " & CodInventario.Text
            End If
        End If

        '---------- Descrição Inventário ----------
        If Not String.IsNullOrEmpty(DscInventario.Text) Then
            ÊxportarCod = Funções.ValidarTextoImpressão(DscInventario.Text)
            ' The description follows the same pattern as the code: a separate cleaned value for
            ' SQL and for the report.
            CodigoClsql = Funções.ValidarTextoPesquisa(DscInventario.Text)

            If String.IsNullOrEmpty(Condição) Then
                Condição = "AND (DscInvTar LIKE '" & Funções.FixString(CodigoClsql) & "') "
                MovArmazem.CondImprimir = "({Inventario.DscInvTar} LIKE '" & Funções.FixString(ÊxportarCod) & "') "
                MovArmazem.FiltroMovArmazem = Funções.LoadString("F2070") & " " & DscInventario.Text
            Else
                Condição += "AND (DscInvTar LIKE '" & Funções.FixString(CodigoClsql) & "') "
                MovArmazem.CondImprimir += "AND ({Inventario.DscInvTar} LIKE '" & Funções.FixString(ÊxportarCod) & "') "
                MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F2070") & " " & DscInventario.Text
            End If
        End If

        '---------- Inventário Consolidado ----------
        If Consolidado.Checked = True And NConsolidado.Checked = False Then
            If String.IsNullOrEmpty(Condição) Then
                ' The SQL literal depends on the engine: True for JET, 1 for SQL. The report
                ' formula always uses True.
                If Propriedades.MotorBD = "JET" Then
                    Condição = "AND (FlgCnsLid = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "AND (FlgCnsLid = 1) "
                End If
                MovArmazem.CondImprimir = "({Inventario.FlgCnsLid} = True) "
                MovArmazem.FiltroMovArmazem = Funções.LoadString("F2076")
            Else
                If Propriedades.MotorBD = "JET" Then
                    Condição &= "AND (FlgCnsLid = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição &= "AND (FlgCnsLid = 1) "
                End If
                MovArmazem.CondImprimir &= "AND ({Inventario.FlgCnsLid} = True) "
                MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F2076")
            End If
        End If

        '---------- Inventário por Consolidar ----------
        If Consolidado.Checked = False And NConsolidado.Checked = True Then
            If String.IsNullOrEmpty(Condição) Then
                If Propriedades.MotorBD = "JET" Then
                    ' Records whose flag is null count as not consolidated, together with those
                    ' set to false.
                    Condição = "AND (FlgCnsLid IS NULL OR FlgCnsLid = False) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição = "AND (FlgCnsLid IS NULL OR FlgCnsLid = 0) "
                End If
                ' The report formula mirrors the null-or-false test with IsNull so that rows
                ' without a flag are kept.
                MovArmazem.CondImprimir = "(IsNull({Inventario.FlgCnsLid}) OR {Inventario.FlgCnsLid} = False) "
                MovArmazem.FiltroMovArmazem = Funções.LoadString("F2044")
            Else
                If Propriedades.MotorBD = "JET" Then
                    Condição &= "AND (FlgCnsLid IS NULL OR FlgCnsLid = False) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condição &= "AND (FlgCnsLid IS NULL OR FlgCnsLid = 0) "
                End If
                MovArmazem.CondImprimir &= "AND (IsNull({Inventario.FlgCnsLid}) OR {Inventario.FlgCnsLid} = False) "
                MovArmazem.FiltroMovArmazem &= System.Environment.NewLine & Funções.LoadString("F2044")
            End If
        End If

        '---------- Fechar Form ----------
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
#End Region

End Class
