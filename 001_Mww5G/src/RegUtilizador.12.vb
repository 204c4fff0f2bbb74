' Validates the user registration form and reports how many TorneLinWeb licence seats are in use.
' Two small holder classes each pair a code with an access flag. ValidarDados checks fields in a
' fixed order and stops at the first failure, showing a localized message, switching to the tab
' that holds the field and focusing it. For a new or repeated user it also looks up the code in
' the Funcionario table. VerificarTorneLinWeb loads the licence into the shared PrdLicenciado
' field and fills the licence labels, and VerificarTorneLinWebPostosDisp then uses that field to
' count free seats.
Imports ObsaRen.License

Partial Public Class RegUtilizador
    Inherits System.Windows.Forms.Form

#Region "Classes"
    ''' <summary>
    ''' Pairs a CodArmazem code with an Acesso flag, using plain get and set storage with no checks.
    ''' </summary>
    Public Class FuncArmazem
        Private _Acesso As Boolean
        Private _CodArmazem As String
        Public Property Acesso() As Boolean
            Get
                Return _Acesso
            End Get
            Set(ByVal Value As Boolean)
                _Acesso = Value
            End Set
        End Property
        Public Property CodArmazem() As String
            Get
                Return _CodArmazem
            End Get
            Set(ByVal Value As String)
                _CodArmazem = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pairs a CodTipoOT code with an Acesso flag, in the same plain get and set form as
    ''' FuncArmazem.
    ''' </summary>
    Public Class FuncTipoOT
        Private _Acesso As Boolean
        Private _CodTipoOT As String
        Public Property Acesso() As Boolean
            Get
                Return _Acesso
            End Get
            Set(ByVal Value As Boolean)
                _Acesso = Value
            End Set
        End Property
        Public Property CodTipoOT() As String
            Get
                Return _CodTipoOT
            End Get
            Set(ByVal Value As String)
                _CodTipoOT = Value
            End Set
        End Property
    End Class
#End Region

    ''' <summary>
    ''' Returns True only when every check passes. Each branch returns False at the first failing
    ''' field, so later fields are not checked until earlier ones are corrected. Code and name are
    ''' trimmed first, so input made only of blanks counts as empty.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        ' Validação de dados geral
        If String.IsNullOrEmpty(CodUtilizador.Text.Trim()) Then
            MsgBox(Funções.LoadString("F0586"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodUtilizador.Focus()
            Return False
        ElseIf CodUtilizador.Text.Trim().ToUpper() = "CYBEREN" Then
            ' The code CYBEREN is rejected in any letter case, because the comparison uses the
            ' trimmed, upper-cased text.
            MsgBox(Funções.LoadString("F0587"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodUtilizador.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(NomeUtilizador.Text.Trim()) Then
            MsgBox(Funções.LoadString("F0588"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            NomeUtilizador.Focus()
            Return False
        ElseIf DataNascimento.DateValue <> "" AndAlso Not IsDate(DataNascimento.DateValue) Then
            ' Date of birth may be left empty; only a non-empty value that IsDate cannot parse
            ' fails. Selecting tab 0 and calling DoEvents lets the tab repaint before the modal
            ' message box blocks the form.
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0518"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataNascimento.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(CodEspecialidade.Text.Trim()) Or CodEspecialidade.Text.Trim() = "<-->" Then
            ' A CodEspecialidade text of <--> counts as no selection, the same as an empty one.
            ' CodRubrica below follows the same rule.
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0589"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodEspecialidade.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(DataAdmissao.DateValue) Then
            ' DataAdmissao is required, and empty or unparseable values get different messages.
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0520"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DataAdmissao.Focus()
            Return False
        ElseIf Not IsDate(DataAdmissao.DateValue) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0521"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataAdmissao.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(CodRubrica.Text.Trim()) Or CodRubrica.Text.Trim() = "<-->" Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0590"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodRubrica.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(CustoHH.Text.Trim()) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0523"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CustoHH.Focus()
            Return False
        ElseIf Not IsNumeric(CustoHH.Text) Then
            ' Empty text was already caught by the previous branch, so this branch only rejects
            ' text that IsNumeric does not accept.
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0474"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CustoHH.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(HoraInicio.Text.Trim()) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0524"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            HoraInicio.Focus()
            Return False
        ElseIf Not IsDate(Now.Date & " " & HoraInicio.Text) Then
            ' Times are validated by prefixing today's date. For example, 08:30 becomes a full
            ' date-time string that IsDate accepts, while 25:00 is rejected. Start and end times
            ' share the same messages.
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0525"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            HoraInicio.Focus()
            Return False
        ElseIf String.IsNullOrEmpty(HoraFim.Text.Trim()) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0524"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            HoraFim.Focus()
            Return False
        ElseIf Not IsDate(Now.Date & " " & HoraFim.Text) Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0525"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            HoraFim.Focus()
            Return False
        Else
            ' Lunch start time, lunch end time and Email are optional; each is validated only when
            ' its text is non-empty.
            If HoraInicioAlmoço.Text <> String.Empty AndAlso Not IsDate(Now.Date & " " & HoraInicioAlmoço.Text) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0525"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                HoraInicioAlmoço.Focus()
                Return False
            ElseIf HoraFimAlmoço.Text <> String.Empty AndAlso Not IsDate(Now.Date & " " & HoraFimAlmoço.Text) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0525"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                HoraFimAlmoço.Focus()
                Return False
            ElseIf Email.Text <> String.Empty AndAlso Not Funções.ValidarEMail(Email.Text) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0462"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Email.Focus()
                Return False
            ElseIf NomeUtilizadorDominio.Enabled AndAlso NomeUtilizadorDominio.Text <> "" AndAlso Not Funções.VerificarUtilizadorDominioActivo(NomeUtilizadorDominio.Text, False) Then
                ' The domain user name is checked only when its field is enabled and filled. A
                ' failure switches to tab index 4 rather than 0.
                TB1.SelectedIndex = 4
                Application.DoEvents()
                MsgBox(Funções.LoadString("F3453"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                NomeUtilizadorDominio.Focus()
                Return False
            Else
                ' Only the IncluirUtilizador and RepetirUtilizador Tag values trigger the
                ' duplicate lookup. Any other Tag skips it, so an edited user is not matched
                ' against its own row.
                If (Me.Tag = "IncluirUtilizador" Or Me.Tag = "RepetirUtilizador") Then
                    Dim cmd As String = "SELECT CodFunCnr FROM Funcionario WHERE CodFunCnr = '" & Funções.FixString(CodUtilizador.Text) & "'"
                    Using Ds As DataSet = Funções.BDSelect(cmd)
                        ' Any returned row means the code already exists in Funcionario, so the
                        ' form refuses to save.
                        If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then
                            MsgBox(Funções.LoadString("F0591"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                            CodUtilizador.Focus()
                            Ds.Clear()
                            Return False
                        End If
                        Ds.Clear()
                    End Using
                End If
                Return True
            End If
        End If
    End Function

    Public Function VerificarAcesso() As Boolean
        ' Delegates to Funções.VerificarAcesso with the current Principal.Utilizador, the WIZ001
        ' key and True as the third argument.
        VerificarAcesso = Funções.VerificarAcesso(Principal.Utilizador, "WIZ001", True)
    End Function

    Public Sub VerificarTorneLinWeb()
        ' Clears the seat counter and all three labels first, so a licence type other than USEIT
        ' leaves them empty instead of showing stale values.
        PostoMwwWebDisp = 0
        LBMwwWebPLic.Text = ""
        LBMwwWebPEmp.Text = ""
        LBMwwWebPLivres.Text = ""
        ' Stores the verified licence in PrdLicenciado, which VerificarTorneLinWebPostosDisp reads
        ' later.
        PrdLicenciado = Licenciamento.VerificarLicenciamento(Licenciamento.ChaveLicenciamento)
        If PrdLicenciado.TipoLicTorneLinWeb = TipoLic.USEIT Then
            LBMwwWebPLic.Text = Funções.LoadString("F3976") & ": " & CStr(PrdLicenciado.PostosTorneLinWeb)
            LBMwwWebPEmp.Text = Funções.LoadString("F2991") & ": " & CStr(PrdLicenciado.PostosTorneLinWebEmp)
        End If
    End Sub
    ''' <summary>
    ''' Reads PrdLicenciado stored by VerificarTorneLinWeb, so that method must run first.
    ''' </summary>
    Public Sub VerificarTorneLinWebPostosDisp()
        Dim cmd As String
        Dim NomeEmpresa As String = String.Empty
        PostoMwwWebDisp = 0
        LBMwwWebPLivres.Text = ""
        If PrdLicenciado.TipoLicTorneLinWeb = TipoLic.USEIT Then
            ' Starts from the total seats of both licence kinds, for example 5 + 2 = 7, then
            ' subtracts one for each user whose stored code matches.
            PostoMwwWebDisp = PrdLicenciado.PostosTorneLinWeb + PrdLicenciado.PostosTorneLinWebEmp
            ' Only users with a non-null, non-empty CodMwwWeb are candidates.
            cmd = "SELECT CodFunCnr, CodMwwWeb FROM Funcionario WHERE NOT CodMwwWeb IS NULL AND CodMwwWeb <> ''"
            Using Ds As DataSet = Funções.BDSelect(cmd)
                If Ds.Tables.Count <> 0 Then
                    Try
                        If Ds.Tables(0).Rows.Count <> 0 Then
                            ' The company name is read only when at least one row exists, because
                            ' it is part of the encrypted comparison value.
                            NomeEmpresa = Propriedades.NomeEmpresa
                        End If
                        For Each Rs As DataRow In Ds.Tables(0).Rows
                            If Not Rs.IsNull("CodFunCnr") AndAlso Rs.Item("CodFunCnr") <> "" Then
                                ' A seat counts as taken when CodMwwWeb equals the encryption of
                                ' the user's code, a licence end date in dd-MM-yyyy form and the
                                ' company name, joined by ÿ. Either end date, plain or Emp, can
                                ' match, and a row is counted at most once.
                                If Rs("CodMwwWeb") = Funções.Encriptar(Rs.Item("CodFunCnr") & "ÿ" & PrdLicenciado.DataLicFimTorneLinWeb.ToString("dd-MM-yyyy") & "ÿ" & NomeEmpresa) Then
                                    PostoMwwWebDisp -= 1
                                ElseIf Rs("CodMwwWeb") = Funções.Encriptar(Rs.Item("CodFunCnr") & "ÿ" & PrdLicenciado.DataLicFimTorneLinWebEmp.ToString("dd-MM-yyyy") & "ÿ" & NomeEmpresa) Then
                                    PostoMwwWebDisp -= 1
                                End If
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
                Ds.Clear()
            End Using
            ' Clamps the count at zero: with 7 seats and 9 matching rows the count would be -2,
            ' and it is shown as 0.
            If PostoMwwWebDisp < 0 Then PostoMwwWebDisp = 0
            LBMwwWebPLivres.Text = CStr(PostoMwwWebDisp) & " " & Funções.LoadString("F3980")
        End If
        ' Runs even without a USEIT licence and keeps the label's right edge at x 580. For
        ' example, a label 120 pixels wide starts at x 460.
        LBMwwWebPLivres.Location = New Point(580 - LBMwwWebPLivres.Width, LBMwwWebPLivres.Location.Y)

    End Sub

End Class
