' Configures the project form from the chosen project type and fills the list of series the user
' may pick. CarregarTipoProjecto looks up the type whose code is held in CodTipoProjecto.Tag, then
' loads its work type through Parametros. It reshapes tabs, captions and enabled states according
' to the type's mode: CriarOT, GerirOT or AgruparOT. CarregarTiposOT fills CBSerie either from
' every row of TiposOT or from the user's AcessosTiposOT rows. Both methods act on controls and on
' the RegTipoProjecto and RegTipoTrabalho records shared across the partial class, which keep the
' last loaded values.
Partial Public Class RegProjecto
    Inherits System.Windows.Forms.Form

    Public Sub CarregarTipoProjecto()

        With RegTipoProjecto

            ' The Tag holds the code to look up; Tag and Text are then rewritten from the loaded
            ' record, so both show what Parametros returned.
            .CodTipoProjecto = CodTipoProjecto.Tag

            Parametros.CarregarTipoProjecto(RegTipoProjecto)

            CodTipoProjecto.Tag = .CodTipoProjecto
            CodTipoProjecto.Text = .CodTipoProjecto
            TipoProjecto.Text = .Texto

            ' The work type is keyed by the project type's own CodTipoTrabalho, so this must run
            ' after the type is loaded.
            RegTipoTrabalho.CodTipoTrabalho = .CodTipoTrabalho

            Parametros.CarregarTipoTrabalho(RegTipoTrabalho)

            TipoTrabalho.Tag = RegTipoTrabalho.CodTipoTrabalho
            TipoTrabalho.Text = RegTipoTrabalho.Texto

            If .TipoProjecto = ObsaRen.Parametros.TipoProj.CriarOT Then

                ' A count of 1 means the AgruparOT branch removed these two tabs; reinserting them
                ' at 0 and 1 puts them back ahead of the remaining tab, and the check stops them
                ' being inserted twice.
                If TBProjecto.TabPages.Count = 1 Then

                    TBProjecto.TabPages.Insert(0, TBGestao)
                    TBProjecto.TabPages.Insert(1, TBTarefas)

                End If

                TBOT.Text = Funções.LoadString("F3998")

                ' The series selector is shown only when OT prefixes are switched on in OTParam.
                LBSerie.Visible = OTParam.PrefixoOT
                CBSerie.Visible = OTParam.PrefixoOT
                GBTarefas.Enabled = True

                IncluirOT.Text = Funções.LoadString("F1699")
                IncluirMenuItem.Text = Funções.LoadString("F1699")

            ElseIf .TipoProjecto = ObsaRen.Parametros.TipoProj.GerirOT Then

                If TBProjecto.TabPages.Count = 1 Then

                    TBProjecto.TabPages.Insert(0, TBGestao)
                    TBProjecto.TabPages.Insert(1, TBTarefas)

                End If

                TBOT.Text = Funções.LoadString("F3999")

                LBSerie.Visible = False
                CBSerie.Visible = False
                GBTarefas.Enabled = False
                ' Task totals are blanked because the task group is disabled in this mode.
                TarefasPlaneadas.Text = ""
                TarefasRealizadas.Text = ""

                IncluirOT.Text = Funções.LoadString("F1700")
                IncluirMenuItem.Text = Funções.LoadString("F1700")

            ElseIf .TipoProjecto = ObsaRen.Parametros.TipoProj.AgruparOT Then

                ' A count of 3 means both tabs are present; removing them leaves the single tab
                ' that the other branches detect by a count of 1.
                If TBProjecto.TabPages.Count = 3 Then

                    TBProjecto.TabPages.Remove(TBGestao)
                    TBProjecto.TabPages.Remove(TBTarefas)

                End If

                TBOT.Text = Funções.LoadString("F4000")

                LBSerie.Visible = False
                CBSerie.Visible = False

                IncluirOT.Text = Funções.LoadString("F1700")
                IncluirMenuItem.Text = Funções.LoadString("F1700")

            End If

            ' Inclusion is enabled only when a type code is loaded and the project state tag is
            ' "PR".
            IncluirOT.Enabled = (.CodTipoProjecto <> "" And EstadoProjecto.Tag = "PR")
            IncluirMenuItem.Enabled = (.CodTipoProjecto <> "" And EstadoProjecto.Tag = "PR")

            ' When the code field is editable in Alterar mode, a code is proposed from the type
            ' and padded to six digits, so 42 becomes "000042"; with no type the field is cleared.
            If Alterar And CodProjecto.Enabled Then

                If .CodTipoProjecto <> "" Then

                    CodProjecto.Text = Funções.CalcularCódigoProjectoTipo(.CodTipoProjecto).ToString("000000")

                    DscProjecto.Focus()

                Else

                    CodProjecto.Text = ""

                End If

            End If

        End With

    End Sub

    Public Sub CarregarTiposOT()

        Dim StrSQL As String
        Dim TipoOT As String

        TipoOT = String.Empty

        ' Cleared first so repeated calls do not pile up entries.
        CBSerie.Items.Clear()

        ' The "CYBEREN" account lists every type in TiposOT; every other user gets only the types
        ' in their AcessosTiposOT rows.
        If Not Principal.Utilizador.CodFuncionario = "CYBEREN" Then

            StrSQL = "SELECT CodTipClb " _
                   & "FROM AcessosTiposOT " _
                   & "WHERE CodUser__ = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'"

            Using DS As DataSet = Funções.BDSelect(StrSQL)

                If DS.Tables.Count <> 0 Then

                    ' An exception while reading rows is swallowed, leaving whatever items were
                    ' added before it.
                    Try

                        For Each DR As DataRow In DS.Tables(0).Rows

                            If Not DR.IsNull("CodTipClb") Then

                                If DR("CodTipClb") <> "" Then

                                    ' Each value is decrypted and kept only if it begins with the
                                    ' user's code; the rest becomes the series, so user "ABC" with
                                    ' "ABCx1" yields "X1".
                                    TipoOT = Funções.Desencriptar(DR("CodTipClb"))

                                    If TipoOT.StartsWith(Principal.Utilizador.CodFuncionario) Then

                                        CBSerie.Items.Add(TipoOT.Substring(Principal.Utilizador.CodFuncionario.Length).ToString.ToUpper)

                                    End If

                                End If

                            End If

                        Next

                    Catch ex As Exception

                    End Try

                End If

                DS.Clear()

            End Using

        Else

            StrSQL = "SELECT CodTipClb " _
                   & "FROM TiposOT " _
                   & "ORDER BY CodTipClb"

            Using DS As DataSet = Funções.BDSelect(StrSQL)

                If DS.Tables.Count <> 0 Then

                    Try

                        For Each DR As DataRow In DS.Tables(0).Rows

                            If Not DR.IsNull("CodTipClb") Then

                                If DR("CodTipClb") <> "" Then

                                    CBSerie.Items.Add(DR("CodTipClb").ToString.ToUpper)

                                End If

                            End If

                        Next

                    Catch ex As Exception

                    End Try

                End If

                DS.Clear()

            End Using

        End If

        ' A lone series is selected automatically; with none or several, the choice is left to the
        ' user.
        If CBSerie.Items.Count = 1 Then
            CBSerie.SelectedIndex = 0
        End If

    End Sub

End Class
