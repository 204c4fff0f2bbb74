' A search-filter window for materials or articles, whose fields are read by ProcurarRegistos. On
' load it fills its captions from Funcoes.LoadString and sizes the class, family and subfamily
' code boxes from MateriaisParam. The form's Tag ("Armazem" or "MestreArtigos") picks the title
' and which inactive-articles checkbox is shown. Pressing Enter in most inputs runs the search,
' and F4 or clicking a caption opens a selector. Each code box keeps the resolved code in its Tag
' and shows the description in its Text; leaving the box resolves the code again through
' CarregarMestreArtigos or CarregarObjecto, which fill RegArtigo or RegObjecto through Funcoes.
Partial Public Class ConjuntoMateriais
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Native icon handle made by GetHicon in Load. Icon.FromHandle does not take ownership of it,
    ''' so the Disposed handler has to release it.
    ''' </summary>
    Private IconHandle As IntPtr


    Private Sub ConjuntoMateriais_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Both helper objects get the current product before MateriaisParam is read and before any
        ' LoadString call below.
        Me.Funcoes.Produto = Principal.Produto
        Me.Propriedades.Produto = Principal.Produto

        ' Kept on the form because its Nro* lengths set the MaxLength of the code boxes, and those
        ' lengths later give the dot positions.
        Me.MateriaisParam = Me.Propriedades.MateriaisParam
        With Me.Funcoes
            Me.IconHandle = My.Resources.Filtro.GetHicon
            Me.Icon = Icon.FromHandle(Me.IconHandle)

            If Me.Tag = "Armazem" Then
                Me.Text = .LoadString("F0160") & " - " & .LoadString("F1943")
            ElseIf Me.Tag = "MestreArtigos" Then
                Me.Text = .LoadString("F0160") & " - " & .LoadString("F1949")
            End If

            Me.Limpar.Text = .LoadString("F0002")
            Me.Procurar.Text = .LoadString("F0003")

            Me.TBIdentificacao.Text = .LoadString("F0291")
            Me.Classe.Text = .LoadString("F0161")
            Me.CodClasse.MaxLength = Me.MateriaisParam.NroCodClasse
            Me.Familia.Text = .LoadString("F0162")
            Me.CodFamilia.MaxLength = Me.MateriaisParam.NroCodFamilia
            Me.SubFamilia.Text = .LoadString("F0163")
            Me.CodSubFamilia.MaxLength = Me.MateriaisParam.NroCodSubFamilia

            Me.TBCodificacao.Text = .LoadString("F0706")
            Me.LBCodArtigo.Text = .LoadString("F0164") & ":"
            Me.LBCodEstruturado.Text = .LoadString("F0708") & ":"
            Me.LBCodFabricante.Text = .LoadString("F0182") & ":"
            Me.LBCodExterno.Text = .LoadString("F1952") & ":"
            Me.LBDscArtigo.Text = .LoadString("F0167") & ":"
            Me.LBUndArtigo.Text = .LoadString("F0166") & ":"
            Me.LBLocalizacao.Text = .LoadString("F2018") & ":"

            Me.LBEspCmpCompra.Text = .LoadString("F3662") & ":"

            ' Products AWW and AWWE use a different pair of captions for the object group and its
            ' selector label.
            Me.GBObjectos.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1521", "F0185"))
            Me.Objecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051"))

            Me.CBArtigosInactivosMestre.Text = .LoadString("F3062")
            Me.CBArtigosInactivosMestre.Visible = (Me.Tag = "MestreArtigos")

            Me.TBCaracteristicas.Text = .LoadString("F0623")

            Me.TBArmazem.Text = .LoadString("F1943")
            Me.CBArtigosMinimo.Text = .LoadString("F2177")
            Me.CBArtigosSituacao.Text = .LoadString("F4475")
            Me.CBComExistencia.Text = .LoadString("F3010")
            Me.CBSemExistencia.Text = .LoadString("F3011")
            Me.CBArtigosCriticos.Text = .LoadString("F3009")
            Me.CBComCustoMedio.Text = .LoadString("F3012")
            Me.CBSemCustoMedio.Text = .LoadString("F4134")
            Me.CBArtigosInactivosArmazem.Text = .LoadString("F3062")
            Me.CBArtigosInactivosArmazem.Visible = (Me.Tag = "Armazem")
            Me.CBArtigosLotes.Text = .LoadString("F5112")

            Me.GBMovimentos.Text = .LoadString("F1972")
            Me.LBDe.Text = .LoadString("F0006") & ":"
            Me.LBA.Text = .LoadString("F0007") & ":"

            Me.CBComMovimentos.Text = .LoadString("F4135")
            Me.CBSemMovimentos.Text = .LoadString("F4054")
        End With


        ' These are the caret positions at which CodEstruturado_KeyUp adds a separator dot. For
        ' example, max lengths 2, 3 and 4 give NClasse = 2, NFamilia = 2+1+3 = 6 and NSubFamilia =
        ' 6+1+4 = 11, which matches the layout "12.345.6789.". When the option is off they are not
        ' computed, and KeyUp ignores them.
        If Me.Propriedades.PontosAutoCodArtigo = True Then
            Me.NClasse = Me.CodClasse.MaxLength
            Me.NFamilia = Me.NClasse + 1 + Me.CodFamilia.MaxLength
            Me.NSubFamilia = Me.NFamilia + 1 + Me.CodSubFamilia.MaxLength
        End If

        ' CheckedChanged fires only on a change, so the initial enabled state of the dependent
        ' inputs has to be copied from the checkboxes here.
        Me.Objecto.Enabled = Me.CBObjectos.Checked
        Me.CodObjecto.Enabled = Me.CBObjectos.Checked

        Me.DataDeComMovimentos.Enabled = Me.CBComMovimentos.Checked
        Me.DataAComMovimentos.Enabled = Me.CBComMovimentos.Checked
        Me.DataDeSemMovimentos.Enabled = Me.CBSemMovimentos.Checked
        Me.DataASemMovimentos.Enabled = Me.CBSemMovimentos.Checked
    End Sub

    Private Sub ConjuntoMateriais_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        ' The handle is reset to zero after DestroyIcon so that a second Disposed call cannot free
        ' it twice.
        If Me.IconHandle <> IntPtr.Zero Then
            ObsaRen.Win32.DestroyIcon(Me.IconHandle)
            Me.IconHandle = IntPtr.Zero
        End If
    End Sub

    ''' <summary>
    ''' Selecting all text on focus lets the user replace a value by typing over it.
    ''' </summary>
    Private Sub Car01_GotFocus(sender As Object, e As EventArgs) Handles Car01.GotFocus, Car02.GotFocus, Car03.GotFocus, Car04.GotFocus, Car05.GotFocus, Car06.GotFocus, Car07.GotFocus, Car08.GotFocus, Car09.GotFocus, Car10.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub Car01_KeyDown(sender As Object, e As KeyEventArgs) Handles Car01.KeyDown, Car02.KeyDown, Car03.KeyDown, Car04.KeyDown, Car05.KeyDown, Car06.KeyDown, Car07.KeyDown, Car08.KeyDown, Car09.KeyDown, Car10.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        End If
    End Sub

    Private Sub CBArtigosMinimo_KeyDown(sender As Object, e As KeyEventArgs) Handles CBArtigosCriticos.KeyDown, CBArtigosInactivosArmazem.KeyDown, CBArtigosInactivosMestre.KeyDown, CBArtigosMinimo.KeyDown, CBArtigosSituacao.KeyDown, CBComCustoMedio.KeyDown, CBComExistencia.KeyDown, CBSemExistencia.KeyDown, CBComMovimentos.KeyDown, CBObjectos.KeyDown, CBSemCustoMedio.KeyDown, CBSemMovimentos.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        End If
    End Sub

    Private Sub CBComMovimentos_CheckedChanged(sender As Object, e As EventArgs) Handles CBComMovimentos.CheckedChanged
        Me.DataDeComMovimentos.Enabled = Me.CBComMovimentos.Checked
        Me.DataAComMovimentos.Enabled = Me.CBComMovimentos.Checked
    End Sub

    Private Sub CBObjectos_CheckedChanged(sender As Object, e As EventArgs) Handles CBObjectos.CheckedChanged
        Me.Objecto.Enabled = Me.CBObjectos.Checked
        Me.CodObjecto.Enabled = Me.CBObjectos.Checked
    End Sub

    Private Sub CBSemMovimentos_CheckedChanged(sender As Object, e As EventArgs) Handles CBSemMovimentos.CheckedChanged
        Me.DataDeSemMovimentos.Enabled = Me.CBSemMovimentos.Checked
        Me.DataASemMovimentos.Enabled = Me.CBSemMovimentos.Checked
    End Sub

    ''' <summary>
    ''' Focus goes back to the code box after the selector, so leaving the box later runs the
    ''' LostFocus reload.
    ''' </summary>
    Private Sub Classe_Click(sender As Object, e As EventArgs) Handles Classe.Click
        Me.SeleccionarClasse()
        Me.CodClasse.Focus()
    End Sub

    Private Sub CodArtigo_GotFocus(sender As Object, e As EventArgs) Handles CodArtigo.GotFocus, CodExterno.GotFocus, CodFabricante.GotFocus, CodEstruturado.GotFocus, DscArtigo.GotFocus, EspCmpCompra.GotFocus, Localizacao.GotFocus, UndArtigo.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodArtigo_KeyDown(sender As Object, e As KeyEventArgs) Handles CodArtigo.KeyDown, CodExterno.KeyDown, CodFabricante.KeyDown, CodEstruturado.KeyDown, DscArtigo.KeyDown, EspCmpCompra.KeyDown, Localizacao.KeyDown, UndArtigo.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        End If
    End Sub

    Private Sub CodClasse_GotFocus(sender As Object, e As EventArgs) Handles CodClasse.GotFocus, CodFamilia.GotFocus, CodObjecto.GotFocus, CodSubFamilia.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Enter runs the search and F4 opens the class selector. The family, subfamily and object
    ''' boxes follow the same pattern.
    ''' </summary>
    Private Sub CodClasse_KeyDown(sender As Object, e As KeyEventArgs) Handles CodClasse.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            Me.SeleccionarClasse()
        End If
    End Sub

    ''' <summary>
    ''' Text is typed here but Tag holds the resolved code. An empty box clears the code. A
    ''' non-empty Tag is kept while the text still begins with it; otherwise the typed text becomes
    ''' the code to look up. For example, Tag "AB" and typed "XY" give Tag "XY" (TextChanged has
    ''' usually cleared it already), and CarregarMestreArtigos then resolves it.
    ''' </summary>
    Private Sub CodClasse_LostFocus(sender As Object, e As EventArgs) Handles CodClasse.LostFocus
        If Me.CodClasse.Text = "" Then
            Me.CodClasse.Tag = ""
        ElseIf Me.CodClasse.Tag <> "" Then
            If Not Me.CodClasse.Text.StartsWith(Me.CodClasse.Tag) Then
                Me.CodClasse.Tag = Me.CodClasse.Text
            End If
        Else
            Me.CodClasse.Tag = Me.CodClasse.Text
        End If

        Me.CarregarMestreArtigos()
    End Sub
    ''' <summary>
    ''' Any edit that breaks the prefix clears the stored code, so the next LostFocus reads the new
    ''' code from Text. The Nothing check covers boxes whose Tag was never set.
    ''' </summary>
    Private Sub CodClasse_TextChanged(sender As Object, e As EventArgs) Handles CodClasse.TextChanged, CodFamilia.TextChanged, CodObjecto.TextChanged, CodSubFamilia.TextChanged
        With DirectCast(sender, TextBox)
            If .Tag IsNot Nothing AndAlso Not .Text.StartsWith(.Tag) Then
                .Tag = ""
            End If
        End With
    End Sub

    ''' <summary>
    ''' Backspace and the arrow keys are left out so that deleting or moving the caret never adds a
    ''' dot. A dot is added only when the caret is at the end of the text and exactly at one of the
    ''' precomputed positions. With NClasse = 2, typing "12" gives "12." with the caret after the
    ''' dot.
    ''' </summary>
    Private Sub CodEstruturado_KeyUp(sender As Object, e As KeyEventArgs) Handles CodEstruturado.KeyUp
        If Me.Propriedades.PontosAutoCodArtigo = True And e.KeyCode <> Keys.Back And e.KeyCode <> Keys.Left And e.KeyCode <> Keys.Right Then
            If Me.CodEstruturado.SelectionStart = Me.NClasse And Me.CodEstruturado.Text.Length = Me.CodEstruturado.SelectionStart Then
                Me.CodEstruturado.Text = Me.CodEstruturado.Text & "."
                Me.CodEstruturado.SelectionStart = Me.CodEstruturado.Text.Length
            ElseIf Me.CodEstruturado.SelectionStart = Me.NFamilia And Me.CodEstruturado.Text.Length = Me.CodEstruturado.SelectionStart Then
                Me.CodEstruturado.Text = Me.CodEstruturado.Text & "."
                Me.CodEstruturado.SelectionStart = Me.CodEstruturado.Text.Length
            ElseIf Me.CodEstruturado.SelectionStart = Me.NSubFamilia And Me.CodEstruturado.Text.Length = Me.CodEstruturado.SelectionStart Then
                Me.CodEstruturado.Text = Me.CodEstruturado.Text & "."
                Me.CodEstruturado.SelectionStart = Me.CodEstruturado.Text.Length
            End If
        End If
    End Sub

    Private Sub CodFamilia_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFamilia.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            Me.SeleccionarFamilia()
        End If
    End Sub

    ''' <summary>
    ''' This is the same Tag logic as for the class box. All three levels are then sent together to
    ''' CarregarMestreArtigos.
    ''' </summary>
    Private Sub CodFamilia_LostFocus(sender As Object, e As EventArgs) Handles CodFamilia.LostFocus
        If Me.CodFamilia.Text = "" Then
            Me.CodFamilia.Tag = ""
        ElseIf Me.CodFamilia.Tag <> "" Then
            If Not Me.CodFamilia.Text.StartsWith(Me.CodFamilia.Tag) Then
                Me.CodFamilia.Tag = Me.CodFamilia.Text
            End If
        Else
            Me.CodFamilia.Tag = Me.CodFamilia.Text
        End If

        Me.CarregarMestreArtigos()
    End Sub

    Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            Me.SeleccionarObjecto()
        End If
    End Sub

    ''' <summary>
    ''' This is the same Tag logic, but the code is resolved through CarregarObjecto.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus
        If Me.CodObjecto.Text = "" Then
            Me.CodObjecto.Tag = ""
        ElseIf Me.CodObjecto.Tag <> "" Then
            If Not Me.CodObjecto.Text.StartsWith(Me.CodObjecto.Tag) Then
                Me.CodObjecto.Tag = Me.CodObjecto.Text
            End If
        Else
            Me.CodObjecto.Tag = Me.CodObjecto.Text
        End If

        Me.CarregarObjecto()
    End Sub

    Private Sub CodSubFamilia_KeyDown(sender As Object, e As KeyEventArgs) Handles CodSubFamilia.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            Me.SeleccionarSubFamilia()
        End If
    End Sub

    Private Sub CodSubFamilia_LostFocus(sender As Object, e As EventArgs) Handles CodSubFamilia.LostFocus
        If Me.CodSubFamilia.Text = "" Then
            Me.CodSubFamilia.Tag = ""
        ElseIf Me.CodSubFamilia.Tag <> "" Then
            If Not Me.CodSubFamilia.Text.StartsWith(Me.CodSubFamilia.Tag) Then
                Me.CodSubFamilia.Tag = Me.CodSubFamilia.Text
            End If
        Else
            Me.CodSubFamilia.Tag = Me.CodSubFamilia.Text
        End If

        Me.CarregarMestreArtigos()
    End Sub

    Private Sub DataAComMovimentos_KeyDown(sender As Object, e As KeyEventArgs) Handles DataAComMovimentos.KeyDown, DataASemMovimentos.KeyDown, DataDeComMovimentos.KeyDown, DataDeSemMovimentos.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.ProcurarRegistos()
        End If
    End Sub

    Private Sub Familia_Click(sender As Object, e As EventArgs) Handles Familia.Click
        Me.SeleccionarFamilia()
        Me.CodFamilia.Focus()
    End Sub

    Private Sub LBCar01_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles LBCar01.Paint, LBCar02.Paint, LBCar03.Paint, LBCar04.Paint, LBCar05.Paint, LBCar06.Paint, LBCar07.Paint, LBCar08.Paint, LBCar09.Paint, LBCar10.Paint
        ' A CadetBlue outline is drawn around each characteristic caption. Width and height are
        ' reduced by one so the right and bottom edges stay inside the label.
        Dim Rect As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)
    End Sub

    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click
        Me.LimparFiltro()
    End Sub
    Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click
        Me.SeleccionarObjecto()
        Me.CodObjecto.Focus()
    End Sub

    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click
        Me.ProcurarRegistos()
    End Sub
    Private Sub SubFamilia_Click(sender As Object, e As EventArgs) Handles SubFamilia.Click
        Me.SeleccionarSubFamilia()
        Me.CodSubFamilia.Focus()
    End Sub

#Region "Custom"

    ''' <summary>
    ''' The lookup runs again when any of the three stored codes is empty or differs from its box's
    ''' Tag. An article with only a class therefore reloads on every call. After that, the resolved
    ''' codes and the upper-case descriptions are written back to the boxes, the structured code is
    ''' rebuilt, and the ten characteristic captions are refreshed from the loaded record.
    ''' </summary>
    Public Sub CarregarMestreArtigos()
        With Me.RegArtigo
            If String.IsNullOrEmpty(.CodClasse) OrElse .CodClasse <> Me.CodClasse.Tag OrElse
                String.IsNullOrEmpty(.CodFamilia) OrElse .CodFamilia <> Me.CodFamilia.Tag OrElse
                String.IsNullOrEmpty(.CodSubFamilia) OrElse .CodSubFamilia <> Me.CodSubFamilia.Tag Then
                .CodClasse = Me.CodClasse.Tag
                .CodFamilia = Me.CodFamilia.Tag
                .CodSubFamilia = Me.CodSubFamilia.Tag
                Me.Funcoes.CarregarMestreArtigos(Me.RegArtigo)
            End If
            ' Tag receives the code returned by the lookup, which may differ from what was typed,
            ' and Text shows its description in upper case.
            Me.CodClasse.Tag = .CodClasse : Me.CodClasse.Text = .TxtClasse.ToUpper
            Me.CodFamilia.Tag = .CodFamilia : Me.CodFamilia.Text = .TxtFamilia.ToUpper
            Me.CodSubFamilia.Tag = .CodSubFamilia : Me.CodSubFamilia.Text = .TxtSubFamilia.ToUpper

            ' The structured code is built level by level and stops at the first empty level. For
            ' example, class "12", family "345" and an empty subfamily give "12.345.".
            Me.CodEstruturado.Text = ""
            If .CodClasse <> "" Then
                Me.CodEstruturado.Text = .CodClasse & "."
                If .CodFamilia <> "" Then
                    Me.CodEstruturado.Text = Me.CodEstruturado.Text & .CodFamilia & "."
                    If .CodSubFamilia <> "" Then
                        Me.CodEstruturado.Text = Me.CodEstruturado.Text & .CodSubFamilia & "."
                    End If
                End If
            End If

            ' The captions of the ten characteristic boxes come from the loaded class, family and
            ' subfamily, so they change when the classification changes.
            Me.LBCar01.Text = .Carat01
            Me.LBCar02.Text = .Carat02
            Me.LBCar03.Text = .Carat03
            Me.LBCar04.Text = .Carat04
            Me.LBCar05.Text = .Carat05
            Me.LBCar06.Text = .Carat06
            Me.LBCar07.Text = .Carat07
            Me.LBCar08.Text = .Carat08
            Me.LBCar09.Text = .Carat09
            Me.LBCar10.Text = .Carat10
        End With
    End Sub
    ''' <summary>
    ''' The lookup runs only when the stored object code is empty or differs from the box's Tag.
    ''' </summary>
    Public Sub CarregarObjecto()
        With Me.RegObjecto
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> Me.CodObjecto.Tag Then
                .CodObjecto = Me.CodObjecto.Tag
                ' The loader depends on the login entity. A cost centre with a code uses mode "I"
                ' and a customer with a code uses mode "E", each with that code. Every other case
                ' loads by the current user.
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Me.Funcoes.CarregarObjecto(Me.RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Me.Funcoes.CarregarObjecto(Me.RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Me.Funcoes.CarregarObjecto(Me.RegObjecto, Principal.Utilizador)
                End If
            End If
            ' An inactive object stays selected but its text is shown in grey.
            Me.CodObjecto.Tag = .CodObjecto : Me.CodObjecto.Text = .Texto.ToUpper
            Me.CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
        End With
    End Sub
    ''' <summary>
    ''' Every filter input is reset to its empty state. The product is assigned to the helpers again
    ''' so that later lookups use the current product.
    ''' </summary>
    Public Sub LimparFiltro()
        Me.Funcoes.Produto = Principal.Produto
        Me.Propriedades.Produto = Principal.Produto

        ' The Tag and Text of each code box are cleared together, so no stale resolved code
        ' survives into the next search.
        Me.CodClasse.Tag = "" : Me.CodClasse.Text = ""
        Me.CodFamilia.Tag = "" : Me.CodFamilia.Text = ""
        Me.CodSubFamilia.Tag = "" : Me.CodSubFamilia.Text = ""
        Me.CodArtigo.Text = ""
        Me.CodEstruturado.Text = ""
        Me.CodFabricante.Text = ""
        Me.CodExterno.Text = ""
        Me.DscArtigo.Text = ""
        Me.UndArtigo.Text = ""
        Me.Localizacao.Text = ""
        Me.EspCmpCompra.Text = ""

        ' Unchecking this box raises CBObjectos_CheckedChanged when it was checked, which disables
        ' the object inputs again.
        Me.CBObjectos.Checked = False
        Me.CodObjecto.Tag = "" : Me.CodObjecto.Text = ""
        Me.CBArtigosInactivosMestre.Checked = False
        ' Only the ten value boxes are cleared. Their LBCar captions keep whatever
        ' CarregarMestreArtigos last loaded.
        Me.Car01.Text = ""
        Me.Car02.Text = ""
        Me.Car03.Text = ""
        Me.Car04.Text = ""
        Me.Car05.Text = ""
        Me.Car06.Text = ""
        Me.Car07.Text = ""
        Me.Car08.Text = ""
        Me.Car09.Text = ""
        Me.Car10.Text = ""
        Me.CBArtigosMinimo.Checked = False
        Me.CBArtigosSituacao.Checked = False
        Me.CBComExistencia.Checked = False
        Me.CBSemExistencia.Checked = False
        Me.CBArtigosCriticos.Checked = False
        Me.CBComCustoMedio.Checked = False
        Me.CBSemCustoMedio.Checked = False
        Me.CBArtigosInactivosArmazem.Checked = False
        Me.CBArtigosLotes.Checked = False

        ' Unchecking these boxes disables their date pickers through the CheckedChanged handlers,
        ' before the dates below are blanked.
        Me.CBComMovimentos.Checked = False
        Me.CBSemMovimentos.Checked = False

        Me.DataDeComMovimentos.DateValue = ""
        Me.DataAComMovimentos.DateValue = ""
        Me.DataDeSemMovimentos.DateValue = ""
        Me.DataASemMovimentos.DateValue = ""
    End Sub

#End Region
End Class
