' Shows the product's licence details, the occupied seats recorded in a log table and the users
' holding web access codes, across three tab panels on one form. On load it sets localised
' captions and builds the list columns, then calls VerificarLicenciamento, which stores seat
' counts and end dates in form fields that CarregarPostos and CarregarPostosMwwWeb read next, so
' that order matters. The three owner-drawn tab labels share the Modulo string and per-tab hover
' flags; a click swaps the visible panel and invalidates labels so their Paint handlers redraw.
' Clearing a seat runs through Limpar_Click, a password prompt, ValidarPalavraPasse and
' LimparPostos.
Imports System.Drawing.Drawing2D

Public Class Acerca
    ''' <summary>
    ''' Row model for the web-access list. LVMwwWeb reads its properties by name through each
    ''' column's AspectName, so renaming a property silently empties that column. Acesso is the
    ''' 1-based slot number, Cor the row text colour applied in LVMwwWeb_FormatRow, and Utilizador
    ''' and Nome stay Nothing for slots no matching employee fills.
    ''' </summary>
    Private Class LTorneLinWEB
        Private _Acesso As Integer
        Private _Cor As Color
        Private _Nome As String
        Private _Utilizador As String

        Public Property Acesso() As Integer
            Get
                Return Me._Acesso
            End Get
            Set(value As Integer)
                Me._Acesso = value
            End Set
        End Property
        Public Property Cor() As Color
            Get
                Return Me._Cor
            End Get
            Set(value As Color)
                Me._Cor = value
            End Set
        End Property
        Public Property Nome() As String
            Get
                Return Me._Nome
            End Get
            Set(value As String)
                Me._Nome = value
            End Set
        End Property
        Public Property Utilizador() As String
            Get
                Return Me._Utilizador
            End Get
            Set(value As String)
                Me._Utilizador = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Row model for the seat list. Posto is the 1-based seat number; Utilizador, Data and
    ''' Computador come from one LogPostos row and stay unset for seats with no log entry.
    ''' LimparPostos reads the displayed Utilizador and Computador back by sub-item index, so the
    ''' column order built in Acerca_Load is part of this contract.
    ''' </summary>
    Private Class LPostos
        ''' <summary>
        ''' Only seats numbered above the licensed count get Color.Gray; the rest keep the default
        ''' Color value.
        ''' </summary>
        Private _Cor As Color
        Private _Computador As String
        ''' <summary>
        ''' Nullable so a seat with no log row, or a row whose LogData__ is NULL, carries no date at
        ''' all.
        ''' </summary>
        Private _Data As Date?
        Private _Posto As Integer
        Private _Utilizador As String

        Public Property Cor() As Color
            Get
                Return Me._Cor
            End Get
            Set(value As Color)
                Me._Cor = value
            End Set
        End Property
        Public Property Computador() As String
            Get
                Return Me._Computador
            End Get
            Set(value As String)
                Me._Computador = value
            End Set
        End Property
        Public Property Data() As Date?
            Get
                Return Me._Data
            End Get
            Set(value As Date?)
                Me._Data = value
            End Set
        End Property
        Public Property Posto() As Integer
            Get
                Return Me._Posto
            End Get
            Set(value As Integer)
                Me._Posto = value
            End Set
        End Property
        Public Property Utilizador() As String
            Get
                Return Me._Utilizador
            End Get
            Set(value As String)
                Me._Utilizador = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Each helper gets Principal.Produto as the form is constructed, before Acerca_Load runs, so
    ''' every string lookup, database call and licence check in this form works against that
    ''' product.
    ''' </summary>
    Dim Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Dim Licenciamento As New ObsaRen.License With {.Produto = Principal.Produto}
    Dim Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Overwritten in VerificarLicenciamento; every remaining-days figure on the form is an end
    ''' date minus the date part of this value.
    ''' </summary>
    Dim DataFimLicenciamento As Date = Date.MaxValue
    ''' <summary>
    ''' Both web end dates stay at MinValue unless the licence grants web seats;
    ''' CarregarPostosMwwWeb formats them into the expected access code, so with no web licence the
    ''' comparison uses the MinValue date.
    ''' </summary>
    Dim DataFimTorneLinWebEmp As Date = Date.MinValue
    Dim DataFimTorneLinWebLic As Date = Date.MinValue
    Dim Modulo As String = String.Empty
    ''' <summary>
    ''' Hover flags, one per tab label: set on MouseEnter only for inactive tabs, cleared on
    ''' MouseLeave and on selection, and read by the matching Paint handler to pick the gradient.
    ''' </summary>
    Dim PosRatoTorneLinWeb As Boolean = False
    Dim PosRatoModuloAdicionais As Boolean = False
    Dim PosRatoModuloBase As Boolean = False
    ''' <summary>
    ''' Seat counts written by VerificarLicenciamento. At zero the loops in CarregarPostos and
    ''' CarregarPostosMwwWeb build no rows, so the lists come out empty.
    ''' </summary>
    Dim Postos As Integer = 0
    Dim PostosEmp As Integer = 0
    Dim PostosMwwWebEmp As Integer = 0
    Dim PostosMwwWebLic As Integer = 0


    ''' <summary>
    ''' WinForms reads CreateParams when the window handle is created; this ORs one extended style
    ''' bit into the form's own creation parameters and leaves all other styles as the base class
    ''' set them.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim CP = MyBase.CreateParams

            With CP
                .ExStyle = .ExStyle Or &H2000000
            End With

            Return CP
        End Get
    End Property

    ''' <summary>
    ''' Fixed warning colour used for trial captions, licences with ten days or fewer left and
    ''' expired support or web dates.
    ''' </summary>
    Public ReadOnly Property GetBrown() As Color
        Get
            Return Color.FromArgb(255, 248, 34, 61)
        End Get
    End Property

    ''' <summary>
    ''' Setting DialogResult on a form shown with ShowDialog closes it, so Escape dismisses the form
    ''' with OK.
    ''' </summary>
    Private Sub Acerca_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub


    Private Sub Acerca_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim OLVCol As New List(Of BrightIdeasSoftware.OLVColumn)

        ' Carregamento de Colunas da LView de Postos-----------------------------------------------------------------------------------------
        With Funções
            ' Captions come from LoadString keys; the ones ending in ":" are field labels whose
            ' values are filled by VerificarLicenciamento.
            LBModuloBase.Text = .LoadString("F3974")
            ' The build tag is the executable file's last write time as two-digit year followed by
            ' two-digit month, so it changes whenever the file is rewritten, independent of the
            ' assembly version number.
            LBVersao.Text = .LoadString("F1425") & ": " & My.Application.Info.Version.ToString & " (Build " & System.IO.File.GetLastWriteTime(System.Reflection.Assembly.GetExecutingAssembly().Location).ToString("yyMM") & ")"
            ' Right-aligns the label at x = 560 using the width read after its text is set; for a
            ' label 120 pixels wide it lands at x = 440. The same pattern recurs for other
            ' right-aligned labels.
            LBVersao.Location = New Point(560 - LBVersao.Width, LBVersao.Location.Y)
            LBPrd.Text = .LoadString("F0020") & ":"
            LBPLic.Text = .LoadString("F3976") & ":"
            LBPEmp.Text = .LoadString("F2991") & ":"
            LBSAT.Text = .LoadString("F3986") & ":"
            LBSAT.Location = New Point(560 - LBSAT.Width, LBSAT.Location.Y)
            LBPostos.Text = .LoadString("F1430") & ":"
            Limpar.Text = .LoadString("F1431")
            LBPalavraPasse.Text = .LoadString("F0561") & ":"
            ' Tab labels sit side by side from x = 23: this one starts after the base tab's width,
            ' and the web tab below after both. With widths 100 and 120 the second starts at 123
            ' and the third at 243.
            LBModuloAdicionais.Location = New Point(23 + LBModuloBase.Width, LBModuloAdicionais.Location.Y)
            LBModuloAdicionais.Text = .LoadString("F3975")
            LBMats.Text = .LoadString("F2298") & ":"
            LBEncs.Text = .LoadString("F2852") & ":"
            LBCOrc.Text = .LoadString("F2550") & ":"
            LBPedMan.Text = .LoadString("F1659") & ":"
            LBPedMat.Text = .LoadString("F2164") & ":"
            LBPedCmp.Text = .LoadString("F3273") & ":"
            LBMails.Text = .LoadString("F2977") & ":"
            LBImport.Text = .LoadString("F4210") & ":"
            LBReports.Text = .LoadString("F4211") & ":"
            LBPedManWeb.Text = .LoadString("F3977") & ":"
            LBQuicks.Text = .LoadString("F3978") & ":"
            LBSLA.Text = .LoadString("F5049") & ":"
            LBTorneLinWeb.Location = New Point(23 + LBModuloBase.Width + LBModuloAdicionais.Width, LBTorneLinWeb.Location.Y)
            ' The web tab caption is a fixed string, not a LoadString key.
            LBTorneLinWeb.Text = "TorneLin Web"
            LBMwwWebPLic.Text = .LoadString("F3976") & ":"
            LBMwwWebPEmp.Text = .LoadString("F2991") & ":"
        End With

        ' Double buffering is applied to the form, each panel and each list so the custom Paint
        ' handlers do not flicker during tab switches and hover redraws.
        Funções.SetDoubleBuffered(Me)
        Funções.SetDoubleBuffered(Me.PAcerca)

        ' Every tab handler compares Modulo with these exact strings: "ModuloBase",
        ' "ModuloAdicionais" and "TorneLinWeb".
        Modulo = "ModuloBase"

        ' All three panels share the same location and 590×300 size, stacked on top of each other;
        ' the tab handlers keep exactly one visible, and this base panel starts visible to match
        ' Modulo.
        With Me.PModuloBase
            .Location = New Point(23, 41)
            .Size = New Size(590, 300)
            .Visible = True
        End With
        Funções.SetDoubleBuffered(Me.PModuloBase)

        ' AspectName binds each column to an LPostos property by name. The order Posto,
        ' Utilizador, Data, Computador gives sub-item indices 0 to 3, and LimparPostos reads
        ' indices 1 and 3.
        OLVCol.Add(New BrightIdeasSoftware.OLVColumn With {
        .AspectName = "Posto",
        .Sortable = False,
        .Text = Funções.LoadString("F1432"),
        .Width = 50})
        OLVCol.Add(New BrightIdeasSoftware.OLVColumn With {
        .AspectName = "Utilizador",
        .Sortable = False,
        .Text = Funções.LoadString("F0579"),
        .Width = 90})
        ' Builds a composite format from the configured date format plus hours and minutes; with a
        ' DateFormat of dd-MM-yyyy the string becomes "{0:dd-MM-yyyy HH:mm}".
        OLVCol.Add(New BrightIdeasSoftware.OLVColumn With {
        .AspectName = "Data",
        .AspectToStringFormat = "{0:" + Propriedades.DateFormat + " HH:mm}",
        .Sortable = False,
        .Text = Funções.LoadString("F0104"),
        .Width = 120})
        OLVCol.Add(New BrightIdeasSoftware.OLVColumn With {
        .AspectName = "Computador",
        .Sortable = False,
        .Text = Funções.LoadString("F1433"),
        .Width = 270})
        ' Columns go into AllColumns first and RebuildColumns makes them visible. They are marked
        ' non-sortable for the user, but the explicit Sort on Posto still orders rows by seat
        ' number ascending.
        Me.LVPostos.AllColumns.AddRange(OLVCol)
        Me.LVPostos.RebuildColumns()
        Me.LVPostos.PrimarySortColumn = Me.LVPostos.AllColumns.FirstOrDefault(Function(Col) Col.AspectName = "Posto")
        Me.LVPostos.PrimarySortOrder = SortOrder.Ascending
        Me.LVPostos.Sort()
        Funções.SetDoubleBuffered(Me.LVPostos)

        ' The temporary list is reused for the second list view; AddRange has already copied the
        ' column references into AllColumns, so clearing it leaves those columns in place.
        OLVCol.Clear()

        ' Hidden at start; shown only by the tab MouseDown handlers.
        With Me.PModuloAdicionais
            .Location = New Point(23, 41)
            .Size = New Size(590, 300)
            .Visible = False
        End With
        Funções.SetDoubleBuffered(Me.PModuloAdicionais)

        With Me.PTorneLinWeb
            .Location = New Point(23, 41)
            .Size = New Size(590, 300)
            .Visible = False
        End With
        Funções.SetDoubleBuffered(Me.PTorneLinWeb)

        ' Each AspectName must match an LTorneLinWEB property name.
        OLVCol.Add(New BrightIdeasSoftware.OLVColumn With {
        .AspectName = "Acesso",
        .Sortable = False,
        .Text = Funções.LoadString("F0566"),
        .Width = 60})
        OLVCol.Add(New BrightIdeasSoftware.OLVColumn With {
        .AspectName = "Utilizador",
        .Sortable = False,
        .Text = Funções.LoadString("F0579"),
        .Width = 90})
        OLVCol.Add(New BrightIdeasSoftware.OLVColumn With {
        .AspectName = "Nome",
        .Sortable = False,
        .Text = Funções.LoadString("F0298"),
        .Width = 385})
        ' Same setup as the seat list, with rows ordered by Acesso so slots show in number order.
        Me.LVMwwWeb.AllColumns.AddRange(OLVCol)
        Me.LVMwwWeb.RebuildColumns()
        Me.LVMwwWeb.PrimarySortColumn = Me.LVMwwWeb.AllColumns.FirstOrDefault(Function(Col) Col.AspectName = "Acesso")
        Me.LVMwwWeb.PrimarySortOrder = SortOrder.Ascending
        Me.LVMwwWeb.Sort()
        Funções.SetDoubleBuffered(Me.LVMwwWeb)

        OLVCol.Clear()

        ' ------------------------------------------------------------------------------------------------------------------------------------

        VerificarLicenciamento()

        ' Both loaders run after the licence check because they size their row lists from Postos,
        ' PostosEmp, PostosMwwWebLic and PostosMwwWebEmp, which that check stores.
        CarregarPostos()

        CarregarPostosMwwWeb()

        ' The password prompt stays hidden until Limpar_Click decides the selected seat needs
        ' confirmation.
        LBUtilizador.Visible = False
        LBPalavraPasse.Visible = False
        PalavraPasse.Visible = False

        ' Keeps the two link labels out of the Tab key order.
        LBSite.TabStop = False
        LBMail.TabStop = False

        ' Verifica se o Utilizador tem acesso à eliminação da clocagem sem a palavra-passe do MasterAdmin ou de CYBEREN ------------------------------
        If Funções.VerificarAcesso(Principal.Utilizador, "WIZ001", False) Then
            ' The label holds the current employee code followed by a colon; ValidarPalavraPasse
            ' later takes the text before the last colon as the code to look up, so the colon must
            ' stay. It is right-aligned at x = 440.
            LBUtilizador.Text = Principal.Utilizador.CodFuncionario & ":"
            LBUtilizador.Location = New Point(440 - LBUtilizador.Width, LBUtilizador.Location.Y)
        Else
            ' Without the access right the clear button is hidden, so the password path can never
            ' start for this user.
            Limpar.Visible = False
        End If
    End Sub

    Private Sub Acerca_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Width - 1 and Height - 1 keep the rectangle inside the client area; the 5-pixel pen in
        ' the Control colour paints a frame along the form edge.
        Dim Form As New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)

        Using Br As New SolidBrush(SystemColors.Control), Pn As New Pen(Br, 5)
            e.Graphics.DrawRectangle(Pn, Form)
        End Using
    End Sub

    Private Sub LBClose_MouseDown(sender As Object, e As MouseEventArgs) Handles LBClose.MouseDown
        ' Only the left button closes the form, with DialogResult OK as Escape does.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub LBClose_MouseEnter(sender As Object, e As EventArgs) Handles LBClose.MouseEnter
        ' Hover feedback for the close label: hand cursor and black text on enter, restored to
        ' default cursor and dark gray on leave.
        Me.Cursor = Cursors.Hand
        LBClose.ForeColor = Color.Black
    End Sub

    Private Sub LBClose_MouseLeave(sender As Object, e As EventArgs) Handles LBClose.MouseLeave
        Me.Cursor = Cursors.Default
        LBClose.ForeColor = Color.DarkGray
    End Sub

    Private Sub LBMail_Click(sender As Object, e As EventArgs) Handles LBMail.Click
        ' Process.Start hands the mailto URI to the shell's registered mail handler; any failure,
        ' such as no handler, shows the exception message in the library error form instead of
        ' propagating.
        Try
            Process.Start("mailto:support@vendor.example")
        Catch ex As Exception
            Dim X As New ObsaRen.Erro With {.Produto = Principal.Produto}

            X.CodErro.Text = ex.Message
            X.ShowDialog()
        End Try
    End Sub

    Private Sub LBTorneLinWeb_MouseDown(sender As Object, e As MouseEventArgs) Handles LBTorneLinWeb.MouseDown
        ' Seleccao keeps the previously active tab so only that panel is hidden and only its label
        ' repainted. The hover flag is cleared so the newly active tab paints as selected, not as
        ' hovered.
        Dim Seleccao As String = String.Empty

        ' Ignored for other buttons and when this tab is already active, so repeated clicks do
        ' nothing.
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso Modulo <> "TorneLinWeb" Then
            Seleccao = Modulo
            Modulo = "TorneLinWeb"
            PosRatoTorneLinWeb = False

            If Seleccao = "ModuloBase" Then
                LBModuloBase.Invalidate()
                Me.PModuloBase.Visible = False
            ElseIf Seleccao = "ModuloAdicionais" Then
                LBModuloAdicionais.Invalidate()
                Me.PModuloAdicionais.Visible = False
            End If

            LBTorneLinWeb.Invalidate()
            Me.Cursor = Cursors.Default
            Me.PTorneLinWeb.Visible = True
        End If
    End Sub

    Private Sub LBTorneLinWeb_MouseEnter(sender As Object, e As EventArgs) Handles LBTorneLinWeb.MouseEnter
        ' Only an inactive tab shows hover feedback; the active one keeps its selected look and
        ' default cursor.
        If Modulo <> "TorneLinWeb" Then
            PosRatoTorneLinWeb = True
            LBTorneLinWeb.Invalidate()
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub LBTorneLinWeb_MouseLeave(sender As Object, e As EventArgs) Handles LBTorneLinWeb.MouseLeave
        ' Cleared unconditionally, so leaving an active tab is harmless: its Paint handler ignores
        ' the flag.
        PosRatoTorneLinWeb = False
        LBTorneLinWeb.Invalidate()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub LBTorneLinWeb_Paint(sender As Object, e As PaintEventArgs) Handles LBTorneLinWeb.Paint
        ' sender is read late-bound for its size. R is the label's outline, one pixel in from the
        ' right and bottom edge; for a 100×24 label R is 0,0,99,23 and R2, the fill area, is
        ' 1,1,98,22.
        Dim R As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        Dim R2 As Rectangle
        Dim B As Brush
        Dim Frt As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}

        ' The left edge line is drawn in every state so adjacent tabs stay visibly separated.
        e.Graphics.DrawLine(Pens.LightGray, R.X, R.Y, R.X, R.Y + R.Height)

        ' An inactive tab draws a bottom line to close it off from the panel, a white-to-gray
        ' gradient when hovered or white-to-Control otherwise, and dim gray text; the active tab
        ' instead draws a top line, a plain white fill and black text, leaving its bottom open so
        ' it joins the panel below.
        If Modulo <> "TorneLinWeb" Then
            e.Graphics.DrawLine(Pens.LightGray, R.X, R.Y + R.Height, R.X + R.Width, R.Y + R.Height)

            If PosRatoTorneLinWeb Then
                R2 = New Rectangle(1, 1, sender.Width - 2, sender.Height - 2)
                B = New LinearGradientBrush(R2, Color.White, Color.LightGray, LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(B, R2)
            Else
                R2 = New Rectangle(1, 1, sender.Width - 2, sender.Height - 2)
                B = New LinearGradientBrush(R2, Color.White, SystemColors.Control, LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(B, R2)
            End If
            ' The gradient brush is created per paint in either branch and released here once the
            ' fill is done.
            B.Dispose()

            e.Graphics.DrawString(LBTorneLinWeb.Text, LBTorneLinWeb.Font, Brushes.DimGray, LBTorneLinWeb.ClientRectangle, Frt)
        Else
            R = New Rectangle(0, 0, sender.width - 1, sender.height - 1)

            e.Graphics.DrawLine(Pens.LightGray, R.X, R.Y, R.X + R.Width, R.Y)

            R2 = New Rectangle(1, 1, sender.Width - 2, sender.Height - 2)
            e.Graphics.FillRectangle(Brushes.White, R2)
            e.Graphics.DrawString(LBTorneLinWeb.Text, LBTorneLinWeb.Font, Brushes.Black, LBTorneLinWeb.ClientRectangle, Frt)
        End If

        ' Right edge line at R2.X + R2.Width, which equals Width - 1; for a 100-pixel label that
        ' is x = 99, drawn from y = 1 down to the bottom of R2.
        e.Graphics.DrawLine(Pens.LightGray, R2.X + R2.Width, R2.Y, R2.X + R2.Width, R2.Y + R2.Height)
        Frt.Dispose()
    End Sub

    Private Sub LBModuloAdicionais_MouseDown(sender As Object, e As MouseEventArgs) Handles LBModuloAdicionais.MouseDown
        ' Same switching rules as the web tab handler, with this tab as the target and the base or
        ' web panel as the one hidden.
        Dim Seleccao As String = String.Empty

        If e.Button = Windows.Forms.MouseButtons.Left AndAlso Modulo <> "ModuloAdicionais" Then
            Seleccao = Modulo
            Modulo = "ModuloAdicionais"
            PosRatoModuloAdicionais = False

            If Seleccao = "ModuloBase" Then
                LBModuloBase.Invalidate()
                Me.PModuloBase.Visible = False
            ElseIf Seleccao = "TorneLinWeb" Then
                LBTorneLinWeb.Invalidate()
                Me.PTorneLinWeb.Visible = False
            End If

            LBModuloAdicionais.Invalidate()
            Me.Cursor = Cursors.Default
            Me.PModuloAdicionais.Visible = True
        End If
    End Sub

    Private Sub LBModuloAdicionais_MouseEnter(sender As Object, e As EventArgs) Handles LBModuloAdicionais.MouseEnter
        ' Hover feedback only for this tab while it is not the active one.
        If Modulo <> "ModuloAdicionais" Then
            PosRatoModuloAdicionais = True
            LBModuloAdicionais.Invalidate()
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub LBModuloAdicionais_MouseLeave(sender As Object, e As EventArgs) Handles LBModuloAdicionais.MouseLeave
        ' Always cleared on leave, then repainted so any gradient highlight is removed.
        PosRatoModuloAdicionais = False
        LBModuloAdicionais.Invalidate()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub LBModuloAdicionais_Paint(sender As Object, e As PaintEventArgs) Handles LBModuloAdicionais.Paint
        ' Same drawing scheme as the web tab: left line always, then either the inactive style
        ' with bottom line, gradient and dim text, or the active style with top line, white fill
        ' and black text.
        Dim R As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        Dim R2 As Rectangle
        Dim B As Brush
        Dim Frt As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}

        e.Graphics.DrawLine(Pens.LightGray, R.X, R.Y, R.X, R.Y + R.Height)

        If Modulo <> "ModuloAdicionais" Then
            e.Graphics.DrawLine(Pens.LightGray, R.X, R.Y + R.Height, R.X + R.Width, R.Y + R.Height)

            If PosRatoModuloAdicionais Then
                R2 = New Rectangle(1, 1, sender.Width - 2, sender.Height - 2)
                B = New LinearGradientBrush(R2, Color.White, Color.LightGray, LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(B, R2)
            Else
                R2 = New Rectangle(1, 1, sender.Width - 2, sender.Height - 2)
                B = New LinearGradientBrush(R2, Color.White, SystemColors.Control, LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(B, R2)
            End If
            B.Dispose()

            e.Graphics.DrawString(LBModuloAdicionais.Text, LBModuloAdicionais.Font, Brushes.DimGray, LBModuloAdicionais.ClientRectangle, Frt)
        Else
            R = New Rectangle(0, 0, sender.width - 1, sender.height - 1)

            e.Graphics.DrawLine(Pens.LightGray, R.X, R.Y, R.X + R.Width, R.Y)

            R2 = New Rectangle(1, 1, sender.Width - 2, sender.Height - 2)
            e.Graphics.FillRectangle(Brushes.White, R2)
            e.Graphics.DrawString(LBModuloAdicionais.Text, LBModuloAdicionais.Font, Brushes.Black, LBModuloAdicionais.ClientRectangle, Frt)
        End If

        Frt.Dispose()
    End Sub

    Private Sub LBModuloBase_MouseDown(sender As Object, e As MouseEventArgs) Handles LBModuloBase.MouseDown
        ' Returns to the base tab, hiding whichever of the other two panels was showing.
        Dim Seleccao As String = String.Empty

        If e.Button = Windows.Forms.MouseButtons.Left AndAlso Modulo <> "ModuloBase" Then
            Seleccao = Modulo
            Modulo = "ModuloBase"
            PosRatoModuloBase = False

            If Seleccao = "ModuloAdicionais" Then
                LBModuloAdicionais.Invalidate()
                Me.PModuloAdicionais.Visible = False
            ElseIf Seleccao = "TorneLinWeb" Then
                LBTorneLinWeb.Invalidate()
                Me.PTorneLinWeb.Visible = False
            End If

            LBModuloBase.Invalidate()
            Me.Cursor = Cursors.Default
            Me.PModuloBase.Visible = True
        End If
    End Sub

    Private Sub LBModuloBase_MouseEnter(sender As Object, e As EventArgs) Handles LBModuloBase.MouseEnter
        ' Hover feedback for the base tab, suppressed while it is active.
        If Modulo <> "ModuloBase" Then
            PosRatoModuloBase = True
            LBModuloBase.Invalidate()
            Me.Cursor = Cursors.Hand
        End If
    End Sub

    Private Sub LBModuloBase_MouseLeave(sender As Object, e As EventArgs) Handles LBModuloBase.MouseLeave
        ' Resets hover state and cursor whatever the active tab is.
        PosRatoModuloBase = False
        LBModuloBase.Invalidate()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub LBModuloBase_Paint(sender As Object, e As PaintEventArgs) Handles LBModuloBase.Paint
        ' Paints the base tab in the same active and inactive styles as the other two, followed by
        ' a right edge line like the web tab's.
        Dim R As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        Dim R2 As Rectangle
        Dim B As Brush
        Dim Frt As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}

        e.Graphics.DrawLine(Pens.LightGray, R.X, R.Y, R.X, R.Y + R.Height)

        If Modulo <> "ModuloBase" Then
            e.Graphics.DrawLine(Pens.LightGray, R.X, R.Y + R.Height, R.X + R.Width, R.Y + R.Height)
            If PosRatoModuloBase Then
                R2 = New Rectangle(1, 1, sender.Width - 2, sender.Height - 2)
                B = New LinearGradientBrush(R2, Color.White, Color.LightGray, LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(B, R2)
            Else
                R2 = New Rectangle(1, 1, sender.Width - 2, sender.Height - 2)
                B = New LinearGradientBrush(R2, Color.White, SystemColors.Control, LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(B, R2)
            End If
            B.Dispose()

            e.Graphics.DrawString(LBModuloBase.Text, LBModuloBase.Font, Brushes.DimGray, LBModuloBase.ClientRectangle, Frt)
        Else
            R = New Rectangle(0, 0, sender.width - 1, sender.height - 1)

            e.Graphics.DrawLine(Pens.LightGray, R.X, R.Y, R.X + R.Width, R.Y)

            R2 = New Rectangle(1, 1, sender.Width - 2, sender.Height - 2)
            e.Graphics.FillRectangle(Brushes.White, R2)
            e.Graphics.DrawString(LBModuloBase.Text, LBModuloBase.Font, Brushes.Black, LBModuloBase.ClientRectangle, Frt)
        End If

        Frt.Dispose()
    End Sub

    Private Sub LBSite_Click(sender As Object, e As EventArgs) Handles LBSite.Click
        ' The site address goes straight to Process.Start, so the shell decides which program
        ' opens it; failures are reported through the library error form.
        Try
            Process.Start("www.vendor.example")
        Catch ex As Exception
            Dim X As New ObsaRen.Erro With {.Produto = Principal.Produto}

            X.CodErro.Text = ex.Message
            X.ShowDialog()
        End Try
    End Sub

    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click
        ' Works only on the first selected seat and only when it has a user; an empty seat or no
        ' selection shows the F2616 message instead.
        With Me.LVPostos
            If .SelectedObjects.Count <> 0 AndAlso Not String.IsNullOrEmpty(CType(.SelectedObjects(0), LPostos).Utilizador) Then
                With CType(.SelectedObjects(0), LPostos)
                    ' Confirmation is needed when the seat belongs to another employee, or to this
                    ' employee under a computer name different from My.User.Name. Otherwise it is
                    ' this user's own session here and the F2617 message is shown. Or and And here
                    ' evaluate both operands.
                    If .Utilizador <> Principal.Utilizador.CodFuncionario Or (.Utilizador = Principal.Utilizador.CodFuncionario And .Computador <> My.User.Name) Then
                        ' The button is disabled while the prompt is open; PalavraPasse_KeyDown
                        ' after a valid password, or LVPostos_ItemSelectionChanged on a new
                        ' selection, enables it again.
                        Limpar.Enabled = False
                        LBUtilizador.Visible = True
                        LBPalavraPasse.Visible = True
                        PalavraPasse.Text = ""
                        PalavraPasse.Visible = True
                        ' DoEvents lets the newly visible prompt controls paint before focus is
                        ' moved to the password box.
                        Application.DoEvents()

                        Me.ActiveControl = PalavraPasse
                    Else
                        MsgBox(Funções.LoadString("F2617"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                End With
            Else
                MsgBox(Funções.LoadString("F2616"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If

            .Select()
            .Focus()
        End With
    End Sub

    Private Sub LVMwwWeb_FormatRow(sender As Object, e As BrightIdeasSoftware.FormatRowEventArgs) Handles LVMwwWeb.FormatRow
        ' Every object in LVMwwWeb must be an LTorneLinWEB, or this cast throws.
        e.Item.ForeColor = CType(e.Model, LTorneLinWEB).Cor
    End Sub

    Private Sub LVPostos_FormatRow(sender As Object, e As BrightIdeasSoftware.FormatRowEventArgs) Handles LVPostos.FormatRow
        ' Gray marks enterprise seats; licensed seats keep the default Cor value. Every model in
        ' this list must be an LPostos for the cast to work.
        e.Item.ForeColor = CType(e.Model, LPostos).Cor
    End Sub

    Private Sub LVPostos_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles LVPostos.ItemSelectionChanged
        ' An empty selection or a row with a user closes any open prompt and re-enables the
        ' button. Because VB string comparison treats Nothing as "", selecting an empty seat fails
        ' this test and leaves the prompt state as it was.
        If LVPostos.SelectedObjects.Count = 0 OrElse CType(LVPostos.SelectedObjects(0), LPostos).Utilizador <> "" Then
            Limpar.Enabled = True
            LBUtilizador.Visible = False
            LBPalavraPasse.Visible = False
            PalavraPasse.Text = ""
            PalavraPasse.Visible = False
        End If
    End Sub

    Private Sub PAcerca_Paint(sender As Object, e As PaintEventArgs) Handles PAcerca.Paint
        ' Unlike the other handlers, this rectangle covers the full panel size because it is a
        ' fill, not an outline; the gradient runs from white at the top to the Control colour at
        ' the bottom.
        Dim R As New Rectangle(0, 0, sender.width, sender.height)
        Dim brGradient As Brush

        brGradient = New LinearGradientBrush(R, Color.White, SystemColors.Control, LinearGradientMode.Vertical)

        e.Graphics.FillRectangle(brGradient, R)
        brGradient.Dispose()
    End Sub

    Private Sub PalavraPasse_KeyDown(sender As Object, e As KeyEventArgs) Handles PalavraPasse.KeyDown
        ' Enter submits the password. ValidarPalavraPasse already shows its own message on
        ' failure, so here the box is only emptied. On success LimparPostos deletes the currently
        ' selected seat, so the selection must still be on the seat that started the prompt.
        If e.KeyCode = Keys.Enter Then
            If ValidarPalavraPasse() Then
                LimparPostos()
                LBUtilizador.Visible = False
                LBPalavraPasse.Visible = False
                PalavraPasse.Visible = False
                Limpar.Enabled = True
            Else
                PalavraPasse.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler paints the border of all three panels. The top line starts at the web tab's
    ''' right edge translated into panel coordinates (label X + width - 23, as panels sit at x =
    ''' 23), leaving the stretch under the tab strip open; with the web tab at x = 243 and 100 wide
    ''' the line starts at 320.
    ''' </summary>
    Private Sub PTorneLinWeb_Paint(sender As Object, e As PaintEventArgs) Handles PTorneLinWeb.Paint, PModuloAdicionais.Paint, PModuloBase.Paint
        Dim R As New Rectangle(0, 0, sender.width - 1, sender.height - 1)

        e.Graphics.DrawLine(Pens.LightGray, LBTorneLinWeb.Location.X + LBTorneLinWeb.Width - 23, R.Y, R.X + R.Width, R.Y)
        e.Graphics.DrawLine(Pens.LightGray, R.X, R.Y, R.X, R.Y + R.Height)
        e.Graphics.DrawLine(Pens.LightGray, R.X + R.Width, R.Y, R.X + R.Width, R.Y + R.Height)
        e.Graphics.DrawLine(Pens.LightGray, R.X, R.Y + R.Height, R.X + R.Width, R.Y + R.Height)

    End Sub

    ''' <summary>
    ''' Builds one row per seat, numbered 1 to Postos + PostosEmp, then fills them in order from the
    ''' product's LogPostos rows sorted by date: the n-th log row goes to seat n. With Postos = 3
    ''' and PostosEmp = 2 there are five seats, seats 4 and 5 gray, and from seven log rows only the
    ''' first five are shown.
    ''' </summary>
    Sub CarregarPostos()
        Dim SQL As String = String.Empty
        Dim Posto As Integer
        Dim LPost As New List(Of LPostos)

        ' When both counts are zero this loop runs no times and the list ends up empty.
        For Posto = 1 To (Postos + PostosEmp)
            Dim PostosLista As LPostos

            PostosLista = New LPostos With {.Posto = Posto}
            If Posto > Postos Then PostosLista.Cor = Color.Gray
            LPost.Add(PostosLista)
        Next

        ' Rows are ordered by LogData__, so the earliest sessions receive the lowest seat numbers.
        SQL = "SELECT CodFunCnr, LogData__, LogURName" &
              " FROM LogPostos" &
              " WHERE PrdIDName = '" & Funções.FixString(Principal.Produto) & "'" &
              "ORDER BY LogData__"

        Using ds As DataSet = Funções.BDSelect(SQL)
            If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                ' Any exception while reading ends the loop with no message, keeping the seats
                ' already filled.
                Try
                    For Posto = 0 To ds.Tables(0).Rows.Count - 1
                        Dim dr As DataRow = ds.Tables(0).Rows(Posto)

                        ' Stops as soon as the log has more rows than seats; the extra rows are
                        ' not shown.
                        If Posto > Postos + PostosEmp - 1 Then
                            Exit For
                        End If

                        ' The log row at zero-based index Posto belongs to the seat whose number
                        ' is one higher.
                        Dim PostoLista As LPostos = LPost.Cast(Of LPostos).FirstOrDefault(Function(X) X.Posto = Posto + 1)

                        If PostoLista IsNot Nothing Then
                            ' NULL columns become "" for the texts and Nothing for the date, so
                            ' the date cell of that seat stays empty.
                            PostoLista.Utilizador = If(Not dr.IsNull("CodFunCnr"), dr.Item("CodFunCnr"), "")
                            PostoLista.Data = If(Not dr.IsNull("LogData__"), dr.Item("LogData__"), Nothing)
                            PostoLista.Computador = If(Not dr.IsNull("LogURName"), dr.Item("LogURName"), "")
                        End If

                        dr = Nothing
                    Next
                Catch ex As Exception
                End Try
            End If

            ds.Clear()
        End Using

        ' Hands the rows to the list, which shows them through the column AspectNames;
        ' RedimListView is then applied to the list view.
        Me.LVPostos.SetObjects(LPost)
        Funções.RedimListView(Me.LVPostos)
        LPost.Clear()
    End Sub

    ''' <summary>
    ''' Builds PostosMwwWebLic + PostosMwwWebEmp slots, then reads employees whose CodMwwWeb is not
    ''' empty, ordered by NroMwwWeb. A stored code counts only if it equals Encriptar of the
    ''' employee code, an end date and the company name; matches fill slots in that order, and any
    ''' match beyond the slot count has its code cleared in the database.
    ''' </summary>
    Public Sub CarregarPostosMwwWeb()
        Dim SQL As String = String.Empty
        Dim SQLAlt As String = String.Empty
        Dim X As Integer
        Dim MwwWebLista As LTorneLinWEB
        Dim LMwwWeb As New List(Of LTorneLinWEB)
        Dim LMwwWebAce As New List(Of ObsaRen.MwwWebAcesso)

        For X = 1 To (PostosMwwWebLic + PostosMwwWebEmp)
            MwwWebLista = New LTorneLinWEB With {.Acesso = X}
            ' Slots up to the licensed count use the normal text colour and the rest gray. X
            ' starts at 1, so every slot takes one of the two branches.
            If X <> 0 AndAlso X <= PostosMwwWebLic Then
                MwwWebLista.Cor = SystemColors.WindowText
            ElseIf X > PostosMwwWebLic AndAlso X <= (PostosMwwWebLic + PostosMwwWebEmp) Then
                MwwWebLista.Cor = Color.Gray
            End If
            LMwwWeb.Add(MwwWebLista)
        Next

        SQL = "SELECT CodFunCnr, NomFunCnr, CodMwwWeb" & _
              " FROM Funcionario" & _
              " WHERE NOT CodMwwWeb IS NULL" & _
              " AND CodMwwWeb <> ''" & _
              " ORDER BY NroMwwWeb"

        Using ds As DataSet = Funções.BDSelect(SQL)
            If ds.Tables.Count <> 0 Then
                Try
                    If ds.Tables(0).Rows.Count <> 0 Then
                        ' The company name becomes the third part of the expected code; it is only
                        ' needed when rows exist.
                        SQLAlt = Propriedades.NomeEmpresa
                    End If

                    For Each Dr As DataRow In ds.Tables(0).Rows
                        If Not Dr.IsNull("CodFunCnr") AndAlso Dr.Item("CodFunCnr") <> "" Then
                            ' The expected code joins the employee code, the licensed end date in
                            ' dd-MM-yyyy form and the company name with "ÿ" separators before
                            ' encryption. A code built against any other date or company name
                            ' matches neither branch and is skipped.
                            If Dr.Item("CodMwwWeb") = Funções.Encriptar(Dr.Item("CodFunCnr") & "ÿ" & DataFimTorneLinWebLic.ToString("dd-MM-yyyy") & "ÿ" & SQLAlt) Then
                                Dim MwwWebUtiLic As New ObsaRen.MwwWebAcesso With {.CodUtilizador = Dr.Item("CodFunCnr"),
                                                                                   .NomUtilizador = If(Not Dr.IsNull("NomFunCnr"), Dr.Item("NomFunCnr"), ""),
                                                                                   .TipoLic = ObsaRen.MwwWebAcesso.Lic.Licenciado,
                                                                                   .DataFim = DataFimTorneLinWebLic}
                                LMwwWebAce.Add(MwwWebUtiLic)
                            ElseIf Dr.Item("CodMwwWeb") = Funções.Encriptar(Dr.Item("CodFunCnr") & "ÿ" & DataFimTorneLinWebEmp.ToString("dd-MM-yyyy") & "ÿ" & SQLAlt) Then
                                Dim MwwWebUtiEmp As New ObsaRen.MwwWebAcesso With {.CodUtilizador = Dr.Item("CodFunCnr"),
                                                                                   .NomUtilizador = If(Not Dr.IsNull("NomFunCnr"), Dr.Item("NomFunCnr"), ""),
                                                                                   .TipoLic = ObsaRen.MwwWebAcesso.Lic.Emprestado,
                                                                                   .DataFim = DataFimTorneLinWebEmp}
                                LMwwWebAce.Add(MwwWebUtiEmp)
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If

            ds.Clear()
        End Using

        ' Matches are used in NroMwwWeb order, licensed and borrowed mixed, so the first N matches
        ' take slots 1 to N whatever their licence type.
        For X = 1 To LMwwWebAce.Count
            ' Slots are numbered 1 to LMwwWeb.Count, so every X in range finds its slot by Acesso.
            If X <= LMwwWeb.Count Then
                Dim MwwWebAce As ObsaRen.MwwWebAcesso = LMwwWebAce.Item(X - 1)

                MwwWebLista = LMwwWeb.Cast(Of LTorneLinWEB).FirstOrDefault(Function(Y) Y.Acesso = X)

                If MwwWebLista IsNot Nothing Then
                    MwwWebLista.Utilizador = MwwWebAce.CodUtilizador
                    MwwWebLista.Nome = MwwWebAce.NomUtilizador
                End If
            Else
                ' Matches with no free slot lose their access: CodMwwWeb is set to "" for that
                ' employee. With 3 slots and 5 matches, the 4th and 5th employees are cleared.
                Dim SQLP(0) As ObsaRen.Functions.Param

                SQLP(0).Campo = "CodMwwWeb"
                SQLP(0).Tipo = Data.DbType.String
                SQLP(0).Valor = ""

                Funções.BDActualizar("Funcionario", SQLP, "CodFunCnr = '" & Funções.FixString(LMwwWebAce.Item(X - 1).CodUtilizador) & "'")
            End If
        Next

        ' Slots never filled keep Utilizador as Nothing, which VB string equality treats as equal
        ' to String.Empty, so they count as free. With 5 slots and 3 matches X is 2.
        X = LMwwWeb.Where(Function(Y) Y.Utilizador = String.Empty).Count

        ' Shows the free-slot count with the F3980 text, or nothing when no slot is free.
        Me.LBMwwWebPLivres.Text = If(X <> 0, X & " " & Funções.LoadString("F3980"), "")
        Me.LBMwwWebPLivres.Location = New Point(560 - LBMwwWebPLivres.Width, LBMwwWebPLivres.Location.Y)
        Me.LVMwwWeb.SetObjects(LMwwWeb)
        Funções.RedimListView(Me.LVMwwWeb)
    End Sub

    ''' <summary>
    ''' Deletes the product's LogPostos rows whose user and computer match the text of sub-items 1
    ''' and 3 of the selected row, then reloads the seat list if the delete reports success. With no
    ''' selection nothing happens.
    ''' </summary>
    Sub LimparPostos()
        Dim SQL As String = String.Empty

        If Me.LVPostos.SelectedItems.Count <> 0 Then
            SQL = "DELETE FROM LogPostos WHERE PrdIDName = '" & Funções.FixString(Principal.Produto) & "' AND" &
                                              " CodFunCnr = '" & Funções.FixString(Me.LVPostos.SelectedItems(0).SubItems(1).Text) & "' AND" &
                                              " LogURName = '" & Funções.FixString(Me.LVPostos.SelectedItems(0).SubItems(3).Text) & "'"

            If Funções.BDDelete(SQL) Then CarregarPostos()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the typed password, trimmed and passed through Encriptar, matches the
    ''' stored SnhUser__ of the employee shown in LBUtilizador; the special label case is handled
    ''' first. Failures show a message, refocus the box and return False.
    ''' </summary>
    Function ValidarPalavraPasse() As Boolean
        Dim SQL As String = String.Empty
        Dim SnhUser As String = String.Empty
        Dim AlimentaSnhUser As Boolean = False

        ' This branch applies only when the label reads exactly "CYBEREN:". The trimmed input is
        ' encrypted and compared with Propriedades.CYBEREN, skipping the Funcionario lookup.
        If LBUtilizador.Text = "CYBEREN:" And Funções.Encriptar(PalavraPasse.Text.Trim) = Propriedades.CYBEREN Then
            Return True
        Else
            ' The employee code is the label text up to its last colon: "E01:" gives "E01". The
            ' label therefore must contain a colon, as Acerca_Load ensures.
            SQL = "SELECT SnhUser__ FROM Funcionario WHERE CodFunCnr = '" & Funções.FixString(LBUtilizador.Text.Substring(0, LBUtilizador.Text.LastIndexOf(":"))) & "'"

            Using ds As DataSet = Funções.BDSelect(SQL)
                If ds.Tables.Count <> 0 Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Try
                            With ds.Tables(0).Rows(0)
                                ' A NULL stored password becomes "", which is then compared with
                                ' the encrypted input like any other value.
                                SnhUser = If(Not .IsNull("SnhUser__"), .Item("SnhUser__"), "")
                            End With

                            ' Set only after the row has been read without error, so it is False
                            ' both when no employee row exists and when reading fails.
                            AlimentaSnhUser = True
                        Catch ex As Exception
                        End Try
                    End If

                    ds.Clear()
                End If
            End Using

            If Not AlimentaSnhUser Then
                ' Unknown employee, or a failed read, shows the F1068 message and keeps the prompt
                ' open.
                MsgBox(Funções.LoadString("F1068"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                PalavraPasse.Focus()
                Return False
            Else
                ' The stored value is compared with the encrypted input, never decrypted; a
                ' mismatch shows F2612 and returns False.
                If Funções.Encriptar(PalavraPasse.Text.Trim) <> SnhUser Then
                    MsgBox(Funções.LoadString("F2612"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    PalavraPasse.Focus()
                    Return False
                End If
            End If

            Return True
        End If
    End Function

    ''' <summary>
    ''' Reads the reference date and licence record from the library, then fills the main,
    ''' enterprise, support, add-on and web rows. Remaining days are an end date minus the reference
    ''' date's date part, shown as TotalDays plus F0280 text; ten days or fewer turns the figure to
    ''' the warning colour. The seat counts and web end dates stored here feed both list loaders.
    ''' </summary>
    Public Sub VerificarLicenciamento()
        Dim DiasDataFimLic As TimeSpan

        ' Later subtractions use DataFimLicenciamento.Date, so any time part of this value is
        ' dropped.
        DataFimLicenciamento = Licenciamento.DataFimLicenciamento

        Dim LicModulos As ObsaRen.License.PrdLicenciamento = Licenciamento.VerificarLicenciamento(Licenciamento.ChaveLicenciamento)

        LBLicenciado.Text = ""
        ' Postos is kept for CarregarPostos; the label shows the same count.
        Postos = LicModulos.Postos
        LBPLicPostos.Text = LicModulos.Postos

        ' Modulo Principal ------------------------------------------------------------------------
        Select Case LicModulos.TipoLic
            Case ObsaRen.License.TipoLic.UseIt
                LBLicenciado.Text = Propriedades.NomeEmpresa
                LBPrdTipoLic.Text = "USE-IT"
                LBPrdDataFimLic.Location = New Point(190 + LBPrdTipoLic.Width + 10, LBPrdDataFimLic.Location.Y)
                ' With an end date 12 days after the reference date this shows 12; if the end date
                ' carries a time, TotalDays can be fractional.
                DiasDataFimLic = LicModulos.DataLicFim - DataFimLicenciamento.Date
                LBPrdDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBPrdDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.KeepIt
                LBLicenciado.Text = Propriedades.NomeEmpresa
                LBPrdTipoLic.Text = "KEEP-IT"
                ' A KeepIt licence has no expiry, so the days label is hidden.
                LBPrdDataFimLic.Visible = False
            Case ObsaRen.License.TipoLic.TryIt
                LBLicenciado.Text = Funções.LoadString("F1427")
                LBPrdTipoLic.Text = "TRY-IT"
                LBPrdTipoLic.ForeColor = GetBrown
                LBPrdDataFimLic.Location = New Point(190 + LBPrdTipoLic.Width + 10, LBPrdDataFimLic.Location.Y)
                ' Trial time is 30 days from the licence start date: started 25 days before the
                ' reference date, 5 days remain, which is 10 or fewer and so shown in the warning
                ' colour.
                DiasDataFimLic = LicModulos.DataLic.AddDays(30) - DataFimLicenciamento.Date
                LBPrdDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBPrdDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.NONE
                ' Without a licence the main row shows the F1427 text and empty type and day
                ' captions.
                LBLicenciado.Text = Funções.LoadString("F1427")
                LBPrdTipoLic.Text = ""
                LBPrdDataFimLic.Text = ""
        End Select

        ' Modulo Empresarial  ---------------------------------------------------------------------
        If LicModulos.PostosEmp <> 0 Then
            PostosEmp = LicModulos.PostosEmp
            LBPempPostos.Text = PostosEmp
            LBPempDataFimLic.Location = New Point(190 + LBPempPostos.Width + 10, LBPempDataFimLic.Location.Y)
            ' Enterprise seats have their own end date, counted against the same reference date.
            DiasDataFimLic = LicModulos.DataLicFimPosto - DataFimLicenciamento.Date
            LBPempDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
            If DiasDataFimLic.TotalDays <= 10 Then LBPempDataFimLic.ForeColor = GetBrown
        Else
            LBPempPostos.Text = ""
            LBPempDataFimLic.Text = ""
        End If


        If LicModulos.SAT Then
            ' Support end date in three bands: 15 or more days green, 0 to under 15 orange,
            ' negative the warning colour. 20 days gives green, 7 orange, -3 warning.
            DiasDataFimLic = LicModulos.DataLicFimSAT - DataFimLicenciamento.Date

            If DiasDataFimLic.TotalDays >= 15 Then
                LBSATDataFim.ForeColor = Color.Green
            ElseIf DiasDataFimLic.TotalDays >= 0 And DiasDataFimLic.TotalDays < 15 Then
                LBSATDataFim.ForeColor = Color.DarkOrange
            Else
                LBSATDataFim.ForeColor = GetBrown
            End If

            LBSATDataFim.Text = Funções.LoadString("F0705") & ": " & LicModulos.DataLicFimSAT.ToString(Propriedades.DateFormat)
        Else
            LBSATDataFim.ForeColor = GetBrown
            LBSATDataFim.Text = Funções.LoadString("F3987")
        End If

        ' Right-aligned at x = 560 after its final text is set.
        LBSATDataFim.Location = New Point(560 - LBSATDataFim.Width, LBSATDataFim.Location.Y)

        ' Modulos Adicionais ----------------------------------------------------------------------
        ' --> Produtos e matérias
        Select Case LicModulos.TipoLicMats
            ' Each add-on follows the same four-way rule: UseIt and borrowed count down to the
            ' module's end date, TryIt to its start date plus 30 days, KeepIt hides the days label
            ' and NONE blanks both labels.
            Case ObsaRen.License.TipoLic.UseIt
                LBMatsTipoLic.Text = "USE-IT"
                DiasDataFimLic = LicModulos.DataLicFimMats - DataFimLicenciamento.Date
                LBMatsDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBMatsDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.KeepIt
                LBMatsTipoLic.Text = "KEEP-IT"
                LBMatsDataFimLic.Visible = False
            Case ObsaRen.License.TipoLic.TryIt
                LBMatsTipoLic.Text = "TRY-IT"
                LBMatsTipoLic.ForeColor = GetBrown
                DiasDataFimLic = LicModulos.DataLicMats.AddDays(30) - DataFimLicenciamento.Date
                LBMatsDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBMatsDataFimLic.ForeColor = GetBrown
            ' A borrowed module shows the F3973 caption and counts down to the same end date field
            ' as UseIt.
            Case ObsaRen.License.TipoLic.EMPRESTADO
                LBMatsTipoLic.Text = Funções.LoadString("F3973")
                DiasDataFimLic = LicModulos.DataLicFimMats - DataFimLicenciamento.Date
                LBMatsDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBMatsDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.NONE
                LBMatsTipoLic.Text = ""
                LBMatsDataFimLic.Text = ""
        End Select

        ' --> Encomendas
        Select Case LicModulos.TipoLicEncs
            ' Orders module: same rule, end date DataLicFimEncs, trial start DataLicEncs.
            Case ObsaRen.License.TipoLic.UseIt
                LBEncsTipoLic.Text = "USE-IT"
                DiasDataFimLic = LicModulos.DataLicFimEncs - DataFimLicenciamento.Date
                LBEncsDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBEncsDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.KeepIt
                LBEncsTipoLic.Text = "KEEP-IT"
                LBEncsDataFimLic.Visible = False
            Case ObsaRen.License.TipoLic.TryIt
                LBEncsTipoLic.Text = "TRY-IT"
                LBEncsTipoLic.ForeColor = GetBrown
                DiasDataFimLic = LicModulos.DataLicEncs.AddDays(30) - DataFimLicenciamento.Date
                LBEncsDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBEncsDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.EMPRESTADO
                LBEncsTipoLic.Text = Funções.LoadString("F3973")
                DiasDataFimLic = LicModulos.DataLicFimEncs - DataFimLicenciamento.Date
                LBEncsDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBEncsDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.NONE
                LBEncsTipoLic.Text = ""
                LBEncsDataFimLic.Text = ""
        End Select

        ' --> Compras
        Select Case LicModulos.TipoLicCOrc
            ' Purchasing module: same rule with DataLicFimCOrc and DataLicCOrc.
            Case ObsaRen.License.TipoLic.UseIt
                LBCOrcTipoLic.Text = "USE-IT"
                DiasDataFimLic = LicModulos.DataLicFimCOrc - DataFimLicenciamento.Date
                LBCOrcDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBCOrcDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.KeepIt
                LBCOrcTipoLic.Text = "KEEP-IT"
                LBCOrcDataFimLic.Visible = False
            Case ObsaRen.License.TipoLic.TryIt
                LBCOrcTipoLic.Text = "TRY-IT"
                LBCOrcTipoLic.ForeColor = GetBrown
                DiasDataFimLic = LicModulos.DataLicCOrc.AddDays(30) - DataFimLicenciamento.Date
                LBCOrcDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBCOrcDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.EMPRESTADO
                LBCOrcTipoLic.Text = Funções.LoadString("F3973")
                DiasDataFimLic = LicModulos.DataLicFimCOrc - DataFimLicenciamento.Date
                LBCOrcDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBCOrcDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.NONE
                LBCOrcTipoLic.Text = ""
                LBCOrcDataFimLic.Text = ""
        End Select

        ' --> Pedidos Internos
        Select Case LicModulos.TipoLicPedMan
            ' Internal requests module: same rule with DataLicFimPedMan and DataLicPedMan.
            Case ObsaRen.License.TipoLic.UseIt
                LBPedManTipoLic.Text = "USE-IT"
                DiasDataFimLic = LicModulos.DataLicFimPedMan - DataFimLicenciamento.Date
                LBPedManDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBPedManDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.KeepIt
                LBPedManTipoLic.Text = "KEEP-IT"
                LBPedManDataFimLic.Visible = False
            Case ObsaRen.License.TipoLic.TryIt
                LBPedManTipoLic.Text = "TRY-IT"
                LBPedManTipoLic.ForeColor = GetBrown
                DiasDataFimLic = LicModulos.DataLicPedMan.AddDays(30) - DataFimLicenciamento.Date
                LBPedManDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBPedManDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.EMPRESTADO
                LBPedManTipoLic.Text = Funções.LoadString("F3973")
                DiasDataFimLic = LicModulos.DataLicFimPedMan - DataFimLicenciamento.Date
                LBPedManDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBPedManDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.NONE
                LBPedManTipoLic.Text = ""
                LBPedManDataFimLic.Text = ""
        End Select

        ' --> Pedidos Material
        Select Case LicModulos.TipoLicPedMat
            ' Material requests module: same rule with DataLicFimPedMat and DataLicPedMat.
            Case ObsaRen.License.TipoLic.UseIt
                LBPedMatTipoLic.Text = "USE-IT"
                DiasDataFimLic = LicModulos.DataLicFimPedMat - DataFimLicenciamento.Date
                LBPedMatDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBPedMatDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.KeepIt
                LBPedMatTipoLic.Text = "KEEP-IT"
                LBPedMatDataFimLic.Visible = False
            Case ObsaRen.License.TipoLic.TryIt
                LBPedMatTipoLic.Text = "TRY-IT"
                LBPedMatTipoLic.ForeColor = GetBrown
                DiasDataFimLic = LicModulos.DataLicPedMat.AddDays(30) - DataFimLicenciamento.Date
                LBPedMatDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBPedMatDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.EMPRESTADO
                LBPedMatTipoLic.Text = Funções.LoadString("F3973")
                DiasDataFimLic = LicModulos.DataLicFimPedMat - DataFimLicenciamento.Date
                LBPedMatDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBPedMatDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.NONE
                LBPedMatTipoLic.Text = ""
                LBPedMatDataFimLic.Text = ""
        End Select

        ' --> Pedidos Compra
        Select Case LicModulos.TipoLicPedCmp
            ' Purchase requests module: same rule with DataLicFimPedCmp and DataLicPedCmp.
            Case ObsaRen.License.TipoLic.UseIt
                LBPedCmpTipoLic.Text = "USE-IT"
                DiasDataFimLic = LicModulos.DataLicFimPedCmp - DataFimLicenciamento.Date
                LBPedCmpDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBPedCmpDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.KeepIt
                LBPedCmpTipoLic.Text = "KEEP-IT"
                LBPedCmpDataFimLic.Visible = False
            Case ObsaRen.License.TipoLic.TryIt
                LBPedCmpTipoLic.Text = "TRY-IT"
                LBPedCmpTipoLic.ForeColor = GetBrown
                DiasDataFimLic = LicModulos.DataLicPedCmp.AddDays(30) - DataFimLicenciamento.Date
                LBPedCmpDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBPedCmpDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.EMPRESTADO
                LBPedCmpTipoLic.Text = Funções.LoadString("F3973")
                DiasDataFimLic = LicModulos.DataLicFimPedCmp - DataFimLicenciamento.Date
                LBPedCmpDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBPedCmpDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.NONE
                LBPedCmpTipoLic.Text = ""
                LBPedCmpDataFimLic.Text = ""
        End Select

        ' --> Mails
        Select Case LicModulos.TipoLicMails
            ' Mails module: same rule; its type label is named LBMailsTipLic.
            Case ObsaRen.License.TipoLic.UseIt
                LBMailsTipLic.Text = "USE-IT"
                DiasDataFimLic = LicModulos.DataLicFimMails - DataFimLicenciamento.Date
                LBMailsDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBMailsDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.KeepIt
                LBMailsTipLic.Text = "KEEP-IT"
                LBMailsDataFimLic.Visible = False
            Case ObsaRen.License.TipoLic.TryIt
                LBMailsTipLic.Text = "TRY-IT"
                LBMailsTipLic.ForeColor = GetBrown
                DiasDataFimLic = LicModulos.DataLicMails.AddDays(30) - DataFimLicenciamento.Date
                LBMailsDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBMailsDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.EMPRESTADO
                LBMailsTipLic.Text = Funções.LoadString("F3973")
                DiasDataFimLic = LicModulos.DataLicFimMails - DataFimLicenciamento.Date
                LBMailsDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBMailsDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.NONE
                LBMailsTipLic.Text = ""
                LBMailsDataFimLic.Text = ""
        End Select

        ' --> Importar
        Select Case LicModulos.TipoLicImport
            ' Import module: same rule with DataLicFimImport and DataLicImport.
            Case ObsaRen.License.TipoLic.UseIt
                LBImportTipLic.Text = "USE-IT"
                DiasDataFimLic = LicModulos.DataLicFimImport - DataFimLicenciamento.Date
                LBImportDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBImportDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.KeepIt
                LBImportTipLic.Text = "KEEP-IT"
                LBImportDataFimLic.Visible = False
            Case ObsaRen.License.TipoLic.TryIt
                LBImportTipLic.Text = "TRY-IT"
                LBImportTipLic.ForeColor = GetBrown
                DiasDataFimLic = LicModulos.DataLicImport.AddDays(30) - DataFimLicenciamento.Date
                LBImportDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBImportDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.EMPRESTADO
                LBImportTipLic.Text = Funções.LoadString("F3973")
                DiasDataFimLic = LicModulos.DataLicFimImport - DataFimLicenciamento.Date
                LBImportDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBImportDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.NONE
                LBImportTipLic.Text = ""
                LBImportDataFimLic.Text = ""
        End Select

        ' --> Listagens
        Select Case LicModulos.TipoLicReports
            ' Reports module: same rule with DataLicFimReports and DataLicReports.
            Case ObsaRen.License.TipoLic.UseIt
                LBReportsTipLic.Text = "USE-IT"
                DiasDataFimLic = LicModulos.DataLicFimReports - DataFimLicenciamento.Date
                LBReportsDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBReportsDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.KeepIt
                LBReportsTipLic.Text = "KEEP-IT"
                LBReportsDataFimLic.Visible = False
            Case ObsaRen.License.TipoLic.TryIt
                LBReportsTipLic.Text = "TRY-IT"
                LBReportsTipLic.ForeColor = GetBrown
                DiasDataFimLic = LicModulos.DataLicReports.AddDays(30) - DataFimLicenciamento.Date
                LBReportsDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBReportsDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.EMPRESTADO
                LBReportsTipLic.Text = Funções.LoadString("F3973")
                DiasDataFimLic = LicModulos.DataLicFimReports - DataFimLicenciamento.Date
                LBReportsDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBReportsDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.NONE
                LBReportsTipLic.Text = ""
                LBReportsDataFimLic.Text = ""
        End Select

        ' --> Pedidos Internos Web
        Select Case LicModulos.TipoLicPedManWeb
            ' Web internal requests module: same rule with DataLicFimPedManWeb and
            ' DataLicPedManWeb.
            Case ObsaRen.License.TipoLic.UseIt
                LBPedManWebTipLic.Text = "USE-IT"
                DiasDataFimLic = LicModulos.DataLicFimPedManWeb - DataFimLicenciamento.Date
                LBPedManWebDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBPedManWebDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.KeepIt
                LBPedManWebTipLic.Text = "KEEP-IT"
                LBPedManWebDataFimLic.Visible = False
            Case ObsaRen.License.TipoLic.TryIt
                LBPedManWebTipLic.Text = "TRY-IT"
                LBPedManWebTipLic.ForeColor = GetBrown
                DiasDataFimLic = LicModulos.DataLicPedManWeb.AddDays(30) - DataFimLicenciamento.Date
                LBPedManWebDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBPedManWebDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.EMPRESTADO
                LBPedManWebTipLic.Text = Funções.LoadString("F3973")
                DiasDataFimLic = LicModulos.DataLicFimPedManWeb - DataFimLicenciamento.Date
                LBPedManWebDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBPedManWebDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.NONE
                LBPedManWebTipLic.Text = ""
                LBPedManWebDataFimLic.Text = ""
        End Select

        ' --> Quicks
        Select Case LicModulos.TipoLicQuicks
            ' Quicks module: same rule with DataLicFimQuicks and DataLicQuicks.
            Case ObsaRen.License.TipoLic.UseIt
                LBQuicksTipLic.Text = "USE-IT"
                DiasDataFimLic = LicModulos.DataLicFimQuicks - DataFimLicenciamento.Date
                LBQuicksDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBQuicksDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.KeepIt
                LBQuicksTipLic.Text = "KEEP-IT"
                LBQuicksDataFimLic.Visible = False
            Case ObsaRen.License.TipoLic.TryIt
                LBQuicksTipLic.Text = "TRY-IT"
                LBQuicksTipLic.ForeColor = GetBrown
                DiasDataFimLic = LicModulos.DataLicQuicks.AddDays(30) - DataFimLicenciamento.Date
                LBQuicksDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBQuicksDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.EMPRESTADO
                LBQuicksTipLic.Text = Funções.LoadString("F3973")
                DiasDataFimLic = LicModulos.DataLicFimQuicks - DataFimLicenciamento.Date
                LBQuicksDataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBQuicksDataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.NONE
                LBQuicksTipLic.Text = ""
                LBQuicksDataFimLic.Text = ""
        End Select

        ' --> SLA
        Select Case LicModulos.TipoLicSLA
            ' SLA module, the last add-on: same rule with DataLicFimSLA and DataLicSLA.
            Case ObsaRen.License.TipoLic.UseIt
                LBSLATipLic.Text = "USE-IT"
                DiasDataFimLic = LicModulos.DataLicFimSLA - DataFimLicenciamento.Date
                LBSLADataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBSLADataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.KeepIt
                LBSLATipLic.Text = "KEEP-IT"
                LBSLADataFimLic.Visible = False
            Case ObsaRen.License.TipoLic.TryIt
                LBSLATipLic.Text = "TRY-IT"
                LBSLATipLic.ForeColor = GetBrown
                DiasDataFimLic = LicModulos.DataLicSLA.AddDays(30) - DataFimLicenciamento.Date
                LBSLADataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBSLADataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.EMPRESTADO
                LBSLATipLic.Text = Funções.LoadString("F3973")
                DiasDataFimLic = LicModulos.DataLicFimSLA - DataFimLicenciamento.Date
                LBSLADataFimLic.Text = DiasDataFimLic.TotalDays & " " & Funções.LoadString("F0280")
                If DiasDataFimLic.TotalDays <= 10 Then LBSLADataFimLic.ForeColor = GetBrown
            Case ObsaRen.License.TipoLic.NONE
                LBSLATipLic.Text = ""
                LBSLADataFimLic.Text = ""
        End Select

        ' Both web date captions start empty so they stay blank when no web licence applies.
        LBMwwWebTipLic.Text = ""
        LBMwwWebTipEmp.Text = ""

        ' Web access counts and dates are taken only for a UseIt web licence; for any other type
        ' both counts stay 0, so CarregarPostosMwwWeb builds no slots.
        If LicModulos.TipoLicTorneLinWeb = ObsaRen.License.TipoLic.UseIt Then
            If LicModulos.PostosTorneLinWeb <> 0 Then
                ' Kept for CarregarPostosMwwWeb, which formats this date into the expected code of
                ' licensed users.
                DataFimTorneLinWebLic = LicModulos.DataLicFimTorneLinWeb

                LBMwwWebTipLic.Text = Funções.LoadString("F0705") & ": " & LicModulos.DataLicFimTorneLinWeb.ToString(Propriedades.DateFormat)
                DiasDataFimLic = LicModulos.DataLicFimTorneLinWeb - DataFimLicenciamento.Date

                ' Same 15-day and 0-day colour bands as the support row.
                If DiasDataFimLic.TotalDays >= 15 Then
                    LBMwwWebTipLic.ForeColor = Color.Green
                ElseIf DiasDataFimLic.TotalDays >= 0 And DiasDataFimLic.TotalDays < 15 Then
                    LBMwwWebTipLic.ForeColor = Color.DarkOrange
                Else
                    LBMwwWebTipLic.ForeColor = GetBrown
                End If

                PostosMwwWebLic = LicModulos.PostosTorneLinWeb
                ' Appends the count to the caption set in Acerca_Load; each call appends again, so
                ' the caption is correct only after a fresh load.
                LBMwwWebPLic.Text = LBMwwWebPLic.Text & " " & LicModulos.PostosTorneLinWeb
            End If

            If LicModulos.PostosTorneLinWebEmp <> 0 Then
                ' Borrowed end date, used for the second code comparison in CarregarPostosMwwWeb.
                DataFimTorneLinWebEmp = LicModulos.DataLicFimTorneLinWebEmp

                LBMwwWebTipEmp.Text = Funções.LoadString("F0705") & ": " & LicModulos.DataLicFimTorneLinWebEmp.ToString(Propriedades.DateFormat)
                DiasDataFimLic = LicModulos.DataLicFimTorneLinWebEmp - DataFimLicenciamento.Date

                ' Same colour bands for the borrowed web date.
                If DiasDataFimLic.TotalDays >= 15 Then
                    LBMwwWebTipEmp.ForeColor = Color.Green
                ElseIf DiasDataFimLic.TotalDays >= 0 And DiasDataFimLic.TotalDays < 15 Then
                    LBMwwWebTipEmp.ForeColor = Color.DarkOrange
                Else
                    LBMwwWebTipEmp.ForeColor = GetBrown
                End If

                ' Borrowed web slots follow the licensed ones and are shown in gray.
                PostosMwwWebEmp = LicModulos.PostosTorneLinWebEmp
                LBMwwWebPEmp.Text = LBMwwWebPEmp.Text & " " & LicModulos.PostosTorneLinWebEmp
            End If
        End If

        ' Right-aligns every days label at x = 350 once all texts are final; for the main and
        ' enterprise rows this decides their final position, replacing the one set earlier in this
        ' method.
        LBPrdDataFimLic.Location = New Point(350 - LBPrdDataFimLic.Width, LBPrdDataFimLic.Location.Y)
        LBPempDataFimLic.Location = New Point(350 - LBPempDataFimLic.Width, LBPempDataFimLic.Location.Y)
        LBMatsDataFimLic.Location = New Point(350 - LBMatsDataFimLic.Width, LBMatsDataFimLic.Location.Y)
        LBEncsDataFimLic.Location = New Point(350 - LBEncsDataFimLic.Width, LBEncsDataFimLic.Location.Y)
        LBCOrcDataFimLic.Location = New Point(350 - LBCOrcDataFimLic.Width, LBCOrcDataFimLic.Location.Y)
        LBPedManDataFimLic.Location = New Point(350 - LBPedManDataFimLic.Width, LBPedManDataFimLic.Location.Y)
        LBPedMatDataFimLic.Location = New Point(350 - LBPedMatDataFimLic.Width, LBPedMatDataFimLic.Location.Y)
        LBPedCmpDataFimLic.Location = New Point(350 - LBPedCmpDataFimLic.Width, LBPedCmpDataFimLic.Location.Y)
        LBMailsDataFimLic.Location = New Point(350 - LBMailsDataFimLic.Width, LBMailsDataFimLic.Location.Y)
        LBImportDataFimLic.Location = New Point(350 - LBImportDataFimLic.Width, LBImportDataFimLic.Location.Y)
        LBReportsDataFimLic.Location = New Point(350 - LBReportsDataFimLic.Width, LBReportsDataFimLic.Location.Y)
        LBPedManWebDataFimLic.Location = New Point(350 - LBPedManWebDataFimLic.Width, LBPedManWebDataFimLic.Location.Y)
        LBQuicksDataFimLic.Location = New Point(350 - LBQuicksDataFimLic.Width, LBQuicksDataFimLic.Location.Y)
        LBSLADataFimLic.Location = New Point(350 - LBSLADataFimLic.Width, LBSLADataFimLic.Location.Y)
    End Sub
End Class
