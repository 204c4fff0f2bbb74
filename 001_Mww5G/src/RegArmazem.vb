' Edits or creates one warehouse record, and the form's Tag picks the mode: "AbrirArmazem" loads
' the item selected in SelArmazens.LVParam and updates it, while "IncluirArmazem" inserts a new
' code. OK and Aplicar both run the licence check, the WIZ402 access check and ValidarDados, then
' GravarArmazem or IncluirArmazem, and each of those writes through Funções and then mirrors the
' change into the SelArmazens list. The currency field keeps two values apart: CodMoeda.Tag holds
' the bare currency code that gets saved, and CodMoeda.Text shows the upper-cased "code -
' description". The Alterar flag mutes the change handlers while code fills fields, and
' CBInactivo.Tag holds the active state as last saved so that deactivation and reactivation can be
' detected.
Imports System.Drawing
Imports System.Windows.Forms
Imports PluginAcessos.DB
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Properties
Imports ObsaRen.Parametros
Imports ObsaRen.Utilizadores
Imports PluginAcessos
Imports Mww5G.Principal
Imports PluginAcessos.Helpers

Public Class RegArmazem
    ''' <summary>
    ''' Each helper is created bound to Principal.Produto, and every database, text and licence call
    ''' in the form goes through one of them.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New License With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' While False, the TextChanged and CheckedChanged handlers leave Aplicar alone, so fields
    ''' filled by code do not look like user edits.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Cache of the last loaded currency; CarregarMoeda compares its CodMoeda with CodMoeda.Tag to
    ''' skip a reload when the code has not changed.
    ''' </summary>
    Private RegMoeda As New Moeda

    ''' <summary>
    ''' Sets the connection, loads the captions, then prepares the fields for whichever mode the
    ''' caller put in Tag.
    ''' </summary>
    Private Sub RegArmazem_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Definir a conexão
        TorneLinContext.ConnectionString = Propriedades.Conexão

        Dim F As Functions = Funções
        ' Carregar a Linguagem
        LBCodArmazem.Text = F.LoadString("F0181") & ":"
        LBDscArmazem.Text = F.LoadString("F0137") & ":"
        Moeda.Text = F.LoadString("F1808")
        CBInactivo.Text = F.LoadString("F0703")
        OK.Text = F.LoadString("F0075")
        Cancelar.Text = F.LoadString("F0076")
        Aplicar.Text = F.LoadString("F0011")
        F = Nothing

        ' Edit mode locks the code because it is the key in every WHERE clause used to update this
        ' record and its accesses.
        If Tag = "AbrirArmazem" Then
            Text = Funções.LoadString("F1943")
            CodArmazem.Enabled = False
            LerArmazem()
        End If

        ' Insert mode starts from the global default currency and keeps the inactive box disabled,
        ' so a new warehouse is created active unless the box is changed by code.
        If Tag = "IncluirArmazem" Then
            Text = Funções.LoadString("F1944")
            CodMoeda.Tag = Propriedades.MoedaGlobal
            CarregarMoeda()
            CBInactivo.Enabled = False
        End If

        ' Must stay last, because CarregarMoeda in insert mode sets CodMoeda.Text while Alterar is
        ' True, and that enables Aplicar through CodMoeda_TextChanged.
        Aplicar.Enabled = False

    End Sub

#Region " Botões "

    ''' <summary>
    ''' Saves without closing the dialog, and Aplicar is disabled again only when the write
    ''' succeeded.
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click
        If Tag = "AbrirArmazem" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "WIZ402", True) Then
                    If GravarArmazem() Then
                        Aplicar.Enabled = False
                    End If
                End If
            End If
        End If
        If Tag = "IncluirArmazem" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "WIZ402", True) Then
                    If IncluirArmazem() Then
                        ' Clearing the fields with Alterar off keeps Aplicar disabled until the
                        ' next edit, and the currency is left in place so the next new warehouse
                        ' reuses it.
                        Alterar = False
                        CodArmazem.Text = ""
                        DscArmazem.Text = ""
                        CBInactivo.Checked = False
                        Aplicar.Enabled = False
                        Alterar = True
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Any edit to the inactive box, code or description enables Aplicar unless Alterar is muting
    ''' handlers.
    ''' </summary>
    Private Sub CBInactivo_CheckedChanged(sender As Object, e As EventArgs) Handles CBInactivo.CheckedChanged
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Selecting the whole text on focus lets typing replace a code, such as the "CODE -
    ''' DESCRIPTION" display, instead of appending to it.
    ''' </summary>
    Private Sub CodArmazem_GotFocus(sender As Object, e As EventArgs) Handles CodArmazem.GotFocus, DscArmazem.GotFocus, CodMoeda.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodArmazem_TextChanged(sender As Object, e As EventArgs) Handles CodArmazem.TextChanged, DscArmazem.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    Private Sub CodMoeda_KeyDown(sender As Object, e As KeyEventArgs) Handles CodMoeda.KeyDown
        If e.KeyCode = Keys.F4 Then
            SeleccionarMoeda()
        End If
    End Sub

    ''' <summary>
    ''' Decides which code CarregarMoeda will look up. If the text still starts with the loaded code
    ''' in Tag, the code is kept; otherwise the typed text becomes the code. Example: Tag "EUR" and
    ''' Text "EUR - EURO" stays "EUR", while typing "USD" sets Tag to "USD". An empty box clears
    ''' Tag.
    ''' </summary>
    Private Sub CodMoeda_LostFocus(sender As Object, e As EventArgs) Handles CodMoeda.LostFocus
        If CodMoeda.Text = "" Then
            CodMoeda.Tag = ""
        Else
            If CodMoeda.Tag <> "" Then
                If Not CodMoeda.Text.StartsWith(CodMoeda.Tag) Then
                    CodMoeda.Tag = CodMoeda.Text
                End If
            Else
                CodMoeda.Tag = CodMoeda.Text
            End If
        End If
        CarregarMoeda()
    End Sub

    ''' <summary>
    ''' Once the text no longer begins with the loaded code, Tag is blanked, so CodMoeda_LostFocus
    ''' treats the whole text as a new code.
    ''' </summary>
    Private Sub CodMoeda_TextChanged(sender As Object, e As EventArgs) Handles CodMoeda.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
            If CodMoeda.Tag IsNot Nothing Then
                If Not CodMoeda.Text.StartsWith(CodMoeda.Tag) Then
                    CodMoeda.Tag = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the same currency picker as F4, then returns focus to the code box.
    ''' </summary>
    Private Sub Moeda_Click(sender As Object, e As EventArgs) Handles Moeda.Click
        SeleccionarMoeda()
        CodMoeda.Focus()
    End Sub

    ''' <summary>
    ''' Same checks as Aplicar, but the dialog closes with OK only after a successful write, and any
    ''' failure keeps it open.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        If Tag = "AbrirArmazem" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "WIZ402", True) Then
                    If GravarArmazem() Then
                        DialogResult = DialogResult.OK
                    End If
                End If
            End If
        End If
        If Tag = "IncluirArmazem" Then
            If Licenciamento.VerificarMATS(Principal.Utilizador, True) Then
                If Funções.VerificarAcesso(Principal.Utilizador, "WIZ402", True) Then
                    If IncluirArmazem() Then
                        DialogResult = DialogResult.OK
                    End If
                End If
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Keeps the profile-to-warehouse access table in step with the active flag, and only on the
    ''' SQL engine. CBInactivo.Tag still holds the previous saved state here (1 means it was active,
    ''' 0 means inactive), so GravarArmazem must call this before it refreshes the Tag.
    ''' </summary>
    Public Sub ActualizarAcessosArmazem()

        ' Se o motor de base de dados nao for SQL termina de seguida
        If Propriedades.MotorBD <> "SQL" Then
            Exit Sub
        End If

        ' The warehouse went from active to inactive, so every profile's access to it is deleted.
        ' The ElseIf covers reactivation, which restores access for the admin profile only.
        If CBInactivo.Checked And CBInactivo.Tag = 1 Then

            ' Apagar os acessos de todos os perfis ao Armazem
            Funções.BDDelete("DELETE FROM AcessosPerfilArmazem " _
                           & "WHERE CodArmaze = '" & Funções.FixString(CodArmazem.Text) & "'")

        ElseIf Not CBInactivo.Checked And CBInactivo.Tag = 0 Then

            ' Obter o ID do perfil Admin
            Dim IdPerfilAdmin As Integer = 0
            ' Looks up the admin profile id. A missing row, a null value or a read error leaves it
            ' at 0, and then no access is inserted.
            Using DS As DataSet = Funções.BDSelect("SELECT IdPerfil_ " _
                                                 & "FROM dbo.WebPerfis " _
                                                 & "WHERE NomePerfi = 'admin'")

                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then

                    Try
                        With DS.Tables(0).Rows(0)
                            IdPerfilAdmin = If(.IsNull("IdPerfil_"), 0, .Item("IdPerfil_"))
                        End With
                    Catch ex As Exception
                    End Try

                End If

                DS.Clear()
            End Using

            If IdPerfilAdmin <> 0 Then

                ' Verificar se o perfil Admin tem acessos ao Armazem
                Using DS As DataSet = Funções.BDSelect("SELECT IdPerfArm FROM AcessosPerfilArmazem " _
                                                     & "WHERE IdPerfil = " & IdPerfilAdmin & " " _
                                                     & "AND CodArmaze = '" & Funções.FixString(CodArmazem.Text) & "'")

                    ' The row is inserted only when the admin profile has none for this warehouse,
                    ' which avoids duplicate access rows.
                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count = 0 Then

                        ' In VB, Campos(1) declares two elements, indexes 0 and 1.
                        Dim Campos(1) As Param
                        Campos(0).Campo = "IdPerfil"
                        Campos(0).Tipo = DbType.Double
                        Campos(0).Valor = IdPerfilAdmin
                        Campos(1).Campo = "CodArmaze"
                        Campos(1).Tipo = DbType.String
                        Campos(1).Valor = CodArmazem.Text
                        Funções.BDInserir("AcessosPerfilArmazem", Campos)
                    End If

                    DS.Clear()
                End Using

            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the currency whose code is in CodMoeda.Tag, then rewrites both Tag and Text from
    ''' RegMoeda, so the box always shows the loaded record's upper-cased Texto.
    ''' </summary>
    Public Sub CarregarMoeda()

        With RegMoeda
            ' Sai se o codigo da moeda a carregar nao foi alterado
            If .CodMoeda <> CodMoeda.Tag Then
                ' The call goes to Parametros only when the code changed, so repeated focus
                ' changes do not query again.
                .CodMoeda = CodMoeda.Tag
                Parametros.CarregarMoeda(RegMoeda)
            End If
            ' Tag is taken back from RegMoeda rather than kept as typed, so the saved code is the
            ' one Parametros.CarregarMoeda left in the record.
            CodMoeda.Tag = .CodMoeda
            CodMoeda.Text = .Texto.ToUpper()
        End With

    End Sub

    ''' <summary>
    ''' Updates description, currency and active flag for the code shown. The code itself is not
    ''' written, because it is the row's key. On success it syncs accesses, records the new saved
    ''' state, and updates the selected list row in SelArmazens, which must still have a selection.
    ''' </summary>
    Public Function GravarArmazem() As Boolean
        If ValidarDados() Then
            Dim Campos(2) As Param
            Campos(0).Campo = "DscArmaze"
            Campos(0).Tipo = DbType.String
            Campos(0).Valor = DscArmazem.Text
            Campos(1).Campo = "CodMoeda_"
            Campos(1).Tipo = DbType.String
            ' The bare code in Tag is saved, not the "code - description" display text.
            Campos(1).Valor = CodMoeda.Tag
            Campos(2).Campo = "FlgActivo"
            Campos(2).Tipo = DbType.Boolean
            Campos(2).Valor = Not CBInactivo.Checked

            If Funções.BDActualizar("Armazem", Campos, "CodArmaze = '" & Funções.FixString(CodArmazem.Text) & "'") Then

                ' Actualizar todos os acessos dos perfis ao armazem
                ActualizarAcessosArmazem()
                ' New baseline for the next save: 0 when the warehouse is now inactive and 1 when
                ' it is active, matching LerArmazem.
                CBInactivo.Tag = If(CBInactivo.Checked, 0, 1)

                With SelArmazens.LVParam.SelectedItems.Item(0)
                    .SubItems.Item(1).Text = DscArmazem.Text.Trim
                    ' Image 19 with normal text marks an active warehouse, and image 20 with grey
                    ' text marks an inactive one.
                    .ImageIndex = If(Not CBInactivo.Checked, 19, 20)
                    .ForeColor = If(Not CBInactivo.Checked, SystemColors.ControlText, Color.Gray)
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    ' When the edited warehouse is the one set in Propriedades.Armazem,
                    ' RegAlterado is raised.
                    If Propriedades.Armazem = CodArmazem.Text Then
                        RegAlterado = True
                    End If
                End With
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts a new warehouse from the form fields, grants admin access on the SQL engine when it
    ''' is active, then adds and selects a matching row in the SelArmazens list and extends its
    ''' print filter.
    ''' </summary>
    Public Function IncluirArmazem() As Boolean

        Dim SQL As String
        ' Four elements, indexes 0 to 3: code, description, currency code and active flag.
        Dim Campos(3) As Param

        If ValidarDados() Then

            ' Decides how the new list row looks. It stays False for an inactive warehouse and
            ' also when the current user has no AcessosArz row for it.
            Dim AcessoCom As Boolean = False
            Campos(0).Campo = "CodArmaze"
            Campos(0).Tipo = DbType.String
            Campos(0).Valor = CodArmazem.Text
            Campos(1).Campo = "DscArmaze"
            Campos(1).Tipo = DbType.String
            Campos(1).Valor = DscArmazem.Text
            Campos(2).Campo = "CodMoeda_"
            Campos(2).Tipo = DbType.String
            Campos(2).Valor = CodMoeda.Tag
            Campos(3).Campo = "FlgActivo"
            Campos(3).Tipo = DbType.Boolean
            Campos(3).Valor = Not CBInactivo.Checked

            If Funções.BDInserir("Armazem", Campos) Then

                If Not CBInactivo.Checked Then
                    ' Adicionar acessos ao Armazem para o perfil Admin
                    If Propriedades.MotorBD = "SQL" Then
                        ' Runs before the AcessosArz query, but that query checks the user's own
                        ' rows, so admin rights granted here do not make AcessoCom True.
                        AdminHelper.AdminAcessosArmaz(CodArmazem.Text)
                    End If

                    ' Verificar se o utilizador tem acessos a este armazem
                    SQL = "SELECT CodUser__ FROM AcessosArz " _
                      & "WHERE CodUser__ = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' " _
                      & "AND CodRotAcs = '" & Funções.FixString(Funções.Encriptar(CodArmazem.Text.Trim)) & "'"
                    ' AcessosArz stores the warehouse code encrypted, so the trimmed code goes
                    ' through Funções.Encriptar before the comparison.
                    Using DS As DataSet = Funções.BDSelect(SQL)
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                            AcessoCom = True
                        End If
                        DS.Clear()
                    End Using
                End If

                Dim LI As New ListViewItem With {
                    .Text = CodArmazem.Text.Trim
                }
                LI.SubItems.Add(DscArmazem.Text.Trim)
                ' Unlike GravarArmazem, the image and colour here follow the user's access, not
                ' only the active flag.
                LI.ImageIndex = If(AcessoCom, 19, 20)
                LI.ForeColor = If(AcessoCom, SystemColors.ControlText, Color.Gray)
                ' Items.Add returns the item that was added, and that item is then selected and
                ' scrolled into view.
                LI = SelArmazens.LVParam.Items.Add(LI)
                If LI IsNot Nothing Then
                    LI.Selected = True
                    LI.Focused = True
                    LI.EnsureVisible()
                End If

                ' Outside parametrisation mode, an existing print filter gets this active code
                ' OR-ed in, and an empty filter starts as an exclusion of this code when it is
                ' inactive.
                If Not SelArmazens.Parametrização And SelArmazens.CondImprimir <> "" And Not CBInactivo.Checked Then
                    SelArmazens.CondImprimir += "OR {Armazem.CodArmaze} = '" + Funções.FixString(LI.Text) + "' "
                ElseIf Not SelArmazens.Parametrização And SelArmazens.CondImprimir = "" And CBInactivo.Checked Then
                    SelArmazens.CondImprimir += "{Armazem.CodArmaze} <> '" + Funções.FixString(LI.Text) + "' "
                End If

                Return True
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Fills the form from the warehouse selected in SelArmazens.LVParam with Alterar off, then
    ''' locks the currency when movements exist. RegMoeda is filled directly, so the next
    ''' CarregarMoeda with the same code does not query again.
    ''' </summary>
    Public Sub LerArmazem()

        Dim SQL As String = String.Empty

        ' Alterar a propriedade Alterar
        Alterar = False

        ' LEFT JOIN keeps a warehouse whose currency row is missing, and its description then
        ' reads as null and becomes "".
        SQL = "SELECT Armazem.DscArmaze, Armazem.CodMoeda_, Moedas.DscMoeda_, Armazem.FlgActivo " _
            & "FROM (Armazem LEFT JOIN Moedas ON Armazem.CodMoeda_ = Moedas.CodMoeda_) " _
            & "WHERE Armazem.CodArmaze = '" & Funções.FixString(SelArmazens.LVParam.SelectedItems.Item(0).Text) & "'"

        ' Consulta SQL
        Using DS As DataSet = Funções.BDSelect(SQL)

            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    With DS.Tables(0).Rows(0)
                        CodArmazem.Text = SelArmazens.LVParam.SelectedItems.Item(0).Text
                        DscArmazem.Text = If(.IsNull("DscArmaze"), "", .Item("DscArmaze"))
                        RegMoeda.CodMoeda = If(.IsNull("CodMoeda_"), "", .Item("CodMoeda_"))
                        RegMoeda.DscMoeda = If(.IsNull("DscMoeda_"), "", .Item("DscMoeda_"))
                        ' Example: code "EUR" with description "Euro" gives "EUR - Euro", shown as
                        ' "EUR - EURO". With no description, only the code is shown.
                        RegMoeda.Texto = If(RegMoeda.CodMoeda <> "" And RegMoeda.DscMoeda <> "", RegMoeda.CodMoeda & " - " & RegMoeda.DscMoeda, RegMoeda.CodMoeda)
                        CodMoeda.Tag = RegMoeda.CodMoeda
                        CodMoeda.Text = RegMoeda.Texto.ToUpper
                        ' A null FlgActivo is read as active, so the box is checked only for an
                        ' explicit false.
                        CBInactivo.Checked = Not .IsNull("FlgActivo") AndAlso Not CBool(.Item("FlgActivo"))
                        ' Saved-state baseline that ActualizarAcessosArmazem and ValidarDados
                        ' compare with the box: 0 means inactive and 1 means active.
                        CBInactivo.Tag = If(CBInactivo.Checked, 0, 1)
                    End With
                Catch exc As Exception
                    ' A read failure is shown in the Erro dialog with the exception message, and
                    ' the fields stay as far as they were filled.
                    Dim EF As New Erro With {.Produto = Principal.Produto}
                    EF.CodErro.Text = exc.Message
                    EF.ShowDialog()
                End Try
            End If

            DS.Clear()

        End Using

        ' Verificar Moeda
        VerificarMoeda()

        ' Alterar a propriedade Alterar
        Alterar = True

    End Sub

    ''' <summary>
    ''' Opens SelMoedas in selection mode, preselecting the current code, and on OK loads the chosen
    ''' row's code.
    ''' </summary>
    Public Sub SeleccionarMoeda()
        Dim F As Param2 = SelMoedas

        ' False means the form is used to pick a currency, not to maintain the list.
        F.Parametrização = False

        If CodMoeda.Tag <> "" Then
            F.Item = CodMoeda.Tag
        End If

        ' Mostrar o form de Selecção
        If F.ShowDialog = DialogResult.OK Then
            ' The first selected item's text is taken as the currency code.
            CodMoeda.Tag = F.LVParam.SelectedItems.Item(0).Text
            CarregarMoeda()
        End If
        F = Nothing
    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure, which shows a message, focuses the field
    ''' and returns False: code present, code unused (insert mode only), description present, then
    ''' currency present while the box is enabled ("&lt;--&gt;" counts as empty). Deactivating an
    ''' active warehouse adds the stock and open-document checks.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim SQL As String = String.Empty
        Dim SQL1 As String = String.Empty

        If CodArmazem.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F1945"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodArmazem.Focus()
            Return False
        End If

        ' The duplicate-code query runs only on insert, since the code cannot change in edit mode.
        If Tag = "IncluirArmazem" Then
            SQL = "SELECT CodArmaze " _
                & "FROM Armazem " _
                & "WHERE CodArmaze = '" & Funções.FixString(CodArmazem.Text) & "'"

            Using DS As DataSet = Funções.BDSelect(SQL)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    MsgBox(Funções.LoadString("F1947"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    CodArmazem.Focus()
                    DS.Clear()
                    Return False
                End If
                DS.Clear()
            End Using

        End If

        If DscArmazem.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F1946"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DscArmazem.Focus()
            Return False
        End If

        ' A currency locked by VerificarMoeda is not checked.
        If CodMoeda.Enabled AndAlso (String.IsNullOrEmpty(CodMoeda.Text.Trim) Or CodMoeda.Text.Trim = "<-->") Then
            MsgBox(Funções.LoadString("F3436"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodMoeda.Focus()
            Return False
        End If

        ' Se esta inactivo
        If Tag = "AbrirArmazem" And CBInactivo.Checked And CBInactivo.Tag = 1 Then

            ' Validar se o Armazem tem Artigos com stock
            If Propriedades.MotorBD = "JET" Then
                SQL = "AND (Artigos.FlgArtIna IS NULL OR Artigos.FlgArtIna = False)"
            ElseIf Propriedades.MotorBD = "SQL" Then
                SQL = "AND (Artigos.FlgArtIna IS NULL OR Artigos.FlgArtIna = 0)"
            End If
            ' Runs only when editing a warehouse whose saved state is active (Tag 1) and the box
            ' is now checked. Any non-inactive article with nonzero stock in this warehouse blocks
            ' the change outright: the list is shown and False is returned without asking. JET
            ' compares booleans to False and SQL Server to 0.
            Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoArmazem() _
                                                 & "WHERE Artigos.CodArmaze = '" & Funções.FixString(CodArmazem.Text) & "' " _
                                                 & "AND Artigos.SldExsArt IS NOT NULL AND Artigos.SldExsArt <> 0 " _
                                                 & SQL)

                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Dim AV As New ApagarRegisto With {
                            .Tag = "Armazem"
                        }
                    AV.LBErro.Text = Funções.LoadString("F5332") _
                                 & Environment.NewLine & Environment.NewLine _
                                 & CodArmazem.Text & " - " & DscArmazem.Text
                    AV.DS = DS
                    AV.ShowDialog()
                    DS.Clear()
                    Return False
                End If

                DS.Clear()
            End Using

            ' Mostrar Encomendas por concluir
            If Propriedades.MotorBD = "JET" Then
                SQL = "AND (ReqEncItemConsul.FlgArtFim IS NULL OR ReqEncItemConsul.FlgArtFim = False)"
                SQL1 = "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = False)"
            ElseIf Propriedades.MotorBD = "SQL" Then
                SQL = "AND (ReqEncItemConsul.FlgArtFim IS NULL OR ReqEncItemConsul.FlgArtFim = 0)"
                SQL1 = "AND (ReqEnc.FlgAnulda IS NULL OR ReqEnc.FlgAnulda = 0)"
            End If
            ' SQL now becomes a subquery of order numbers with items in this warehouse still
            ' outstanding, meaning no received quantity or ordered quantity above received, with
            ' the engine-specific unfinished filter appended.
            SQL = "SELECT ReqEncItemConsul.UltRqcEnc " _
                & "FROM (ReqEncItemConsul LEFT JOIN ReqEnc ON ReqEncItemConsul.UltRqcEnc = ReqEnc.UltRqcEnc AND ReqEncItemConsul.CodForNcd = ReqEnc.CodForNcd) " _
                & "WHERE ReqEncItemConsul.CodArmaze = '" & Funções.FixString(CodArmazem.Text) & "' " _
                & "AND (ReqEncItemConsul.QtdArtRec IS NULL OR (ReqEncItemConsul.QtdArtRec IS NOT NULL AND ReqEncItemConsul.QtdArtEnc > ReqEncItemConsul.QtdArtRec)) " _
                & SQL
            ' Shows non-cancelled orders whose numbers fall in that subquery. With
            ' ConfirmarResultado set, the user may accept and continue, and anything but OK stops
            ' the save.
            Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas() _
                                                 & "AND ReqEnc.UltRqcEnc IN (" & SQL & ") " _
                                                 & SQL1)

                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Dim AV As New ApagarRegisto With {
                            .Tag = "Encomendas",
                            .ConfirmarResultado = True
                        }
                    AV.LBErro.Text = Funções.LoadString("F5333") _
                                 & Environment.NewLine & Environment.NewLine _
                                 & CodArmazem.Text & " - " & DscArmazem.Text
                    AV.DS = DS
                    If AV.ShowDialog() <> DialogResult.OK Then
                        DS.Clear()
                        Return False
                    End If
                End If

                DS.Clear()
            End Using

            ' Mostrar Encomendas que tem artigos associados a este Armazem
            Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoEncomendas() _
                                                 & "AND ReqEnc.UltRqcEnc IN (" _
                                                 & "SELECT UltRqcEnc FROM ReqEncItem " _
                                                 & "WHERE CodArmaze = '" & Funções.FixString(CodArmazem.Text) & "') " _
                                                 & "AND ReqEnc.StaRqcEnc <> 'REC' " _
                                                 & SQL1)

                ' Second order check: any non-cancelled order with an item in this warehouse and a
                ' status other than 'REC'. SQL1 still holds the cancellation filter built for the
                ' previous step.
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Dim AV As New ApagarRegisto With {
                            .Tag = "Encomendas",
                            .ConfirmarResultado = True
                        }
                    AV.LBErro.Text = Funções.LoadString("F5333") _
                                 & Environment.NewLine & Environment.NewLine _
                                 & CodArmazem.Text & " - " & DscArmazem.Text
                    AV.DS = DS
                    If AV.ShowDialog() <> DialogResult.OK Then
                        DS.Clear()
                        Return False
                    End If
                End If

                DS.Clear()
            End Using

            ' Mostrar Pedidos Compra por concluir
            If Propriedades.MotorBD = "JET" Then
                SQL = "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False)"
            ElseIf Propriedades.MotorBD = "SQL" Then
                SQL = "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0)"
            End If
            ' Purchase requests in this warehouse with status other than 'N', still outstanding
            ' and unfinished, confirmed the same way as the orders.
            SQL = "WHERE ItReqCompra.CodArmaze = '" & Funções.FixString(CodArmazem.Text) & "' " _
                & "AND ReqCompra.StaPedTrb <> 'N' " _
                & "AND (ItReqCompra.QtdArtRec IS NULL OR (ItReqCompra.QtdArtRec IS NOT NULL AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec)) " _
                & SQL

            Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosCmp() & SQL)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Dim AV As New ApagarRegisto With {
                            .Tag = "PedidosCmp",
                            .ConfirmarResultado = True
                        }
                    AV.LBErro.Text = Funções.LoadString("F5334") _
                                 & Environment.NewLine & Environment.NewLine _
                                 & CodArmazem.Text & " - " & DscArmazem.Text
                    AV.DS = DS
                    If AV.ShowDialog() <> DialogResult.OK Then
                        DS.Clear()
                        Return False
                    End If
                End If

                DS.Clear()
            End Using

            ' Mostrar Pedidos Material por concluir
            If Propriedades.MotorBD = "JET" Then
                SQL = "AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = False)"
            ElseIf Propriedades.MotorBD = "SQL" Then
                SQL = "AND (It_Req_Saida.FlgArtFim IS NULL OR It_Req_Saida.FlgArtFim = 0)"
            End If
            ' Material requests from this warehouse with status other than 'N' whose requested
            ' quantity exceeds the quantity supplied, handled with the same confirm-or-stop rule.
            SQL = "AND Req_Saida.CodArmaze = '" & Funções.FixString(CodArmazem.Text) & "' " _
                & "AND Req_Saida.StaPedTrb <> 'N' " _
                & "AND (It_Req_Saida.QtdFornec IS NULL OR (It_Req_Saida.QtdFornec IS NOT NULL AND It_Req_Saida.QtdMovArt > It_Req_Saida.QtdFornec)) " _
                & SQL
            Using DS As DataSet = Funções.BDSelect(Main.ApagarRegistoPedidosMat() & SQL)
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                    Dim AV As New ApagarRegisto With {
                            .Tag = "PedidosMat",
                            .ConfirmarResultado = True
                        }
                    AV.LBErro.Text = Funções.LoadString("F5335") _
                                 & Environment.NewLine & Environment.NewLine _
                                 & CodArmazem.Text & " - " & DscArmazem.Text
                    AV.DS = DS
                    If AV.ShowDialog() <> DialogResult.OK Then
                        DS.Clear()
                        Return False
                    End If
                End If

                DS.Clear()
            End Using

        End If

        ' Reached when every check passed or the user confirmed every list shown.
        Return True
    End Function

    ''' <summary>
    ''' Counts stock movements for the selected warehouse and disables both currency controls when
    ''' any exist, so a warehouse with movements keeps its currency and ValidarDados skips the
    ''' currency check.
    ''' </summary>
    Public Sub VerificarMoeda()
        Dim SQL As String = "SELECT COUNT(UltMovMto) As Total " _
                          & "FROM Movimentos WHERE CodArmaze = '" & Funções.FixString(SelArmazens.LVParam.SelectedItems.Item(0).Text) & "'"

        Using DS As DataSet = Funções.BDSelect(SQL)
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                Try
                    ' A null or zero count leaves the controls enabled, and so does a conversion
                    ' error, which is swallowed.
                    If Not DS.Tables(0).Rows(0).IsNull("Total") AndAlso CInt(DS.Tables(0).Rows(0)("Total")) <> 0 Then
                        Moeda.Enabled = False
                        CodMoeda.Enabled = False
                    End If
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using
    End Sub

End Class
