' Checks the article master form before it is saved, and keeps two parts of its UI in step.
' ValidarDados goes through the fields in a fixed order. It stops at the first failure, shows a
' message and puts focus on the control at fault. Along the way it writes the description into the
' DscParam field for the current Idioma, and it may ask the user to confirm making an article
' inactive while warehouse rows still exist for it. VerificarArmazens keeps the CBArmazens
' tri-state box matched to the checks in LVArmazens, and VerificarRecodificarArtigo unlocks or
' locks the code fields from a parameter, an access right and the movements of Artigo.
Imports ObsaRen
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Math
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports GalteTra.Formularios

Partial Public Class RegMaterialMestreArtigos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when every check passes; each failing check shows its message, focuses its
    ''' control and returns False at once, so later checks and the DscParam assignment are never
    ''' reached. The mode is read from the prefix of Me.Tag, and Artigo holds the code the record
    ''' had before editing.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim SQL As String
        Dim SQL1 As String

        ' Default result: the function reaches its end with True when no check fails, including
        ' when the user confirms the switch to inactive.
        ValidarDados = True
        SQL1 = String.Empty

        If String.IsNullOrEmpty(CodClasse.Text.Trim) Then
            MsgBox(Funções.LoadString("F0205"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodClasse.Focus()
            Return False
        End If

        '---VERIFICAR NORMA PARA MATERIAIS---
        If Principal.Utilizador.NroNormaMateriais <> 0 Then
            SQL = "SELECT CodClasse FROM ARQ01Func WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' AND CodClasse = '" & Funções.FixString(CodClasse.Text) & "'"

            Using DSArtigos = Funções.BDSelect(SQL)
                If (DSArtigos.Tables.Count <> 0) Then
                    If DSArtigos.Tables(0).Rows.Count = 0 Then
                        MsgBox(Funções.LoadString("F5287"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        CodClasse.Focus()
                        DSArtigos.Clear()
                        Return False
                    End If
                End If
                DSArtigos.Clear()
            End Using
        End If

        If String.IsNullOrEmpty(CodFamilia.Text.Trim) Then
            MsgBox(Funções.LoadString("F0206"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodFamilia.Focus()
            Return False
        End If

        '---VERIFICAR NORMA PARA MATERIAIS---
        If Principal.Utilizador.NroNormaMateriais <> 0 Then
            ' Same rule one level down: the class and family pair must be listed for the employee
            ' in ARQ02Func; the class has already been accepted by the checks above.
            SQL = "SELECT CodFamLia FROM ARQ02Func WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' AND CodClasse = '" & Funções.FixString(CodClasse.Text) & "' AND CodFamLia = '" & Funções.FixString(CodFamilia.Text) & "'"

            Using DSArtigos = Funções.BDSelect(SQL)
                If (DSArtigos.Tables.Count <> 0) Then
                    If DSArtigos.Tables(0).Rows.Count = 0 Then
                        MsgBox(Funções.LoadString("F5288"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        CodFamilia.Focus()
                        DSArtigos.Clear()
                        Return False
                    End If
                End If
                DSArtigos.Clear()
            End Using
        End If

        If String.IsNullOrEmpty(CodSubFamilia.Text.Trim) Then
            MsgBox(Funções.LoadString("F0207"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodSubFamilia.Focus()
            Return False
        End If

        '---VERIFICAR NORMA PARA MATERIAIS---
        If Principal.Utilizador.NroNormaMateriais <> 0 Then
            ' The full class, family and subfamily triple must be listed for the employee in
            ' ARQ03Func.
            SQL = "SELECT CodSubFml FROM ARQ03Func WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' AND CodClasse = '" & Funções.FixString(CodClasse.Text) & "' AND CodFamLia = '" & Funções.FixString(CodFamilia.Text) & "' AND CodSubFml = '" & Funções.FixString(CodSubFamilia.Text) & "'"

            Using DSArtigos = Funções.BDSelect(SQL)
                If (DSArtigos.Tables.Count <> 0) Then
                    If DSArtigos.Tables(0).Rows.Count = 0 Then
                        MsgBox(Funções.LoadString("F5289"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        CodSubFamilia.Focus()
                        DSArtigos.Clear()
                        Return False
                    End If
                End If
                DSArtigos.Clear()
            End Using
        End If

        If String.IsNullOrEmpty(CodEstrutura.Text.Trim) Then
            MsgBox(Funções.LoadString("F0208"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodEstrutura.Focus()
            Return False
        End If

        If String.IsNullOrEmpty(CodArtigo.Text.Trim) Then
            MsgBox(Funções.LoadString("F0208"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodArtigo.Focus()
            Return False
        End If

        '---VERIFICAR EXISTE ARTIGO---
        If Artigo <> CodArtigo.Text Or Me.Tag.ToString.StartsWith("Incluir") Or Me.Tag.ToString.StartsWith("RepetirMaterial") Then
            SQL = "SELECT CodArtigo FROM MestreArtigos WHERE CodArtigo = '" & Funções.FixString(CodArtigo.Text) & "'"

            Using DSArtigos = Funções.BDSelect(SQL)
                If (DSArtigos.Tables.Count <> 0) Then
                    ' Any existing row with this code counts as a duplicate, whichever record it
                    ' belongs to.
                    If DSArtigos.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F0209") & ": '" & CodArtigo.Text & "'.", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        CodArtigo.Focus()
                        DSArtigos.Clear()
                        Return False
                    End If
                End If
                DSArtigos.Clear()
            End Using
        End If

        If String.IsNullOrEmpty(CBUndArtigo.Text.Trim) Then
            MsgBox(Funções.LoadString("F0211"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CBUndArtigo.Focus()
            Return False
        End If

        ' IsNumeric comes first so that the CDbl below cannot fail on text; the cost may be zero
        ' but not negative, e.g. "0" passes and "-1" is rejected.
        If IsNumeric(CstArtigo.Text) = False Then
            MsgBox(Funções.LoadString("F0212"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CstArtigo.Focus()
            Return False
        End If

        If CDbl(CstArtigo.Text) < 0 Then
            MsgBox(Funções.LoadString("F0212"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CstArtigo.Focus()
            Return False
        End If

        If String.IsNullOrEmpty(DscArtigo.Text.Trim) Then
            MsgBox(Funções.LoadString("F0210"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DscArtigo.Focus()
            Return False
        End If

        ' Idioma selects which language field of DscParam receives the trimmed description: 0 goes
        ' to DescricaoEN, 2 to DescricaoPT, 20 to DescricaoSR, and any value outside 0 to 20 falls
        ' back to DescricaoPT. The other language fields keep their values.
        If Idioma = 0 Then
            DscParam.DescricaoEN = DscArtigo.Text.Trim
        ElseIf Idioma = 1 Then
            DscParam.DescricaoES = DscArtigo.Text.Trim
        ElseIf Idioma = 2 Then
            DscParam.DescricaoPT = DscArtigo.Text.Trim
        ElseIf Idioma = 3 Then
            DscParam.DescricaoRO = DscArtigo.Text.Trim
        ElseIf Idioma = 4 Then
            DscParam.DescricaoFR = DscArtigo.Text.Trim
        ElseIf Idioma = 5 Then
            DscParam.DescricaoBR = DscArtigo.Text.Trim
        ElseIf Idioma = 6 Then
            DscParam.DescricaoRU = DscArtigo.Text.Trim
        ElseIf Idioma = 7 Then
            DscParam.DescricaoVN = DscArtigo.Text.Trim
        ElseIf Idioma = 8 Then
            DscParam.DescricaoIT = DscArtigo.Text.Trim
        ElseIf Idioma = 9 Then
            DscParam.DescricaoCZ = DscArtigo.Text.Trim
        ElseIf Idioma = 10 Then
            DscParam.DescricaoPL = DscArtigo.Text.Trim
        ElseIf Idioma = 11 Then
            DscParam.DescricaoNO = DscArtigo.Text.Trim
        ElseIf Idioma = 12 Then
            DscParam.DescricaoTH = DscArtigo.Text.Trim
        ElseIf Idioma = 13 Then
            DscParam.DescricaoDE = DscArtigo.Text.Trim
        ElseIf Idioma = 14 Then
            DscParam.DescricaoCN = DscArtigo.Text.Trim
        ElseIf Idioma = 15 Then
            DscParam.DescricaoSA = DscArtigo.Text.Trim
        ElseIf Idioma = 16 Then
            DscParam.DescricaoNL = DscArtigo.Text.Trim
        ElseIf Idioma = 17 Then
            DscParam.DescricaoHU = DscArtigo.Text.Trim
        ElseIf Idioma = 18 Then
            DscParam.DescricaoHR = DscArtigo.Text.Trim
        ElseIf Idioma = 19 Then
            DscParam.DescricaoBA = DscArtigo.Text.Trim
        ElseIf Idioma = 20 Then
            DscParam.DescricaoSR = DscArtigo.Text.Trim
        Else
            DscParam.DescricaoPT = DscArtigo.Text.Trim
        End If

        ' When a record is being included or repeated, an empty DescricaoPT is filled with the
        ' same text, so it is set even when Idioma pointed elsewhere; e.g. Idioma 0 fills
        ' DescricaoEN and, if DescricaoPT is still empty, DescricaoPT as well.
        If (Me.Tag.ToString.StartsWith("IncluirMaterial") Or Me.Tag.ToString.StartsWith("RepetirMaterial")) AndAlso String.IsNullOrEmpty(DscParam.DescricaoPT) Then
            DscParam.DescricaoPT = DscArtigo.Text.Trim
        End If

        ' The figure field sits on the first tab, so that tab is selected before the message so
        ' the control can take focus; text over 255 characters is rejected here and any apostrophe
        ' just below.
        If Figura.Text.Length > 255 Then
            TBArtigo.SelectedIndex = 0
            MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Figura.Focus()
            ValidarDados = False
            Exit Function
        End If

        If Figura.Text.Contains("'") Then
            TBArtigo.SelectedIndex = 0
            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Figura.Focus()
            ValidarDados = False
            Exit Function
        End If

        ' Runs only when the inactive box is checked now but its Tag, which holds the state the
        ' record was loaded with, is not, so only when switching to inactive. Every Artigos row
        ' for the code is listed by warehouse for the user to confirm.
        If CBInactivo.Checked = True And CBInactivo.Checked <> CBool(CBInactivo.Tag) Then
            SQL = "SELECT Artigos.CodArmaze, Armazem.DscArmaze, Artigos.SldExsArt FROM (Artigos LEFT JOIN Armazem ON Artigos.CodArmaze = Armazem.CodArmaze) WHERE Artigos.CodArtigo = '" & Funções.FixString(CodArtigo.Text) & "' ORDER BY Artigos.CodArmaze"

            Using DSArmazens = Funções.BDSelect(SQL)
                If (DSArmazens.Tables.Count <> 0) Then
                    If DSArmazens.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' SQL1 holds message text here, not a query. Each row adds one line;
                            ' e.g. warehouse "A1" described "Main" with balance 5 in unit "UN"
                            ' gives " - A1 - Main - 5 UN", a null or empty description gives " -
                            ' A1 - 5 UN", and a null balance shows 0. Rows with a null or empty
                            ' warehouse code add nothing.
                            SQL1 = Funções.LoadString("F5223") & ":" & System.Environment.NewLine & System.Environment.NewLine

                            For Each DatarowCriterio As DataRow In DSArmazens.Tables(0).Rows
                                If DatarowCriterio.IsNull("CodArmaze") = False Then
                                    If DatarowCriterio.Item("CodArmaze") <> "" Then
                                        SQL1 = SQL1 & " - " & DatarowCriterio.Item("CodArmaze") _
                                       & If(DatarowCriterio.IsNull("DscArmaze") = False AndAlso DatarowCriterio.Item("DscArmaze") <> "", " - ", "") & If(DatarowCriterio.IsNull("DscArmaze") = False AndAlso DatarowCriterio.Item("DscArmaze") <> "", DatarowCriterio.Item("DscArmaze"), "")
                                        SQL1 = SQL1 & " - " & If(DatarowCriterio.IsNull("SldExsArt") = False, DatarowCriterio.Item("SldExsArt"), 0) & " " & CBUndArtigo.Text & System.Environment.NewLine
                                    End If
                                End If
                            Next

                            SQL1 = SQL1 & System.Environment.NewLine & Funções.LoadString("F1065")

                        Catch ex As Exception
                            ' A failure while building the text is shown in the Erro dialog, and
                            ' the confirmation below is still asked with whatever text was built
                            ' so far.
                            Dim ERRO As New Erro With {.Produto = Principal.Produto}
                            ERRO.CodErro.Text = ex.Message

                            ERRO.ShowDialog()
                        End Try

                        DSArmazens.Clear()
                        ' The second tab is shown so that CBInactivo is visible; DefaultButton2
                        ' makes No the default, and any answer other than Yes blocks the save by
                        ' returning False.
                        TBArtigo.SelectedIndex = 1

                        If MsgBox(SQL1, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) <> MsgBoxResult.Yes Then
                            CBInactivo.Focus()
                            Return False
                        End If
                    End If
                End If
            End Using
        End If

    End Function

    ''' <summary>
    ''' Sets the master box to Checked when all items are checked, Indeterminate when only some are,
    ''' and Unchecked when none are; e.g. 2 of 3 checked gives Indeterminate. An empty list counts
    ''' as all checked, since 0 equals 0. The caption uses F2459 only in the Checked state and F5048
    ''' otherwise.
    ''' </summary>
    Public Sub VerificarArmazens()
        Dim Seleccionados As Integer = LVArmazens.Items.Cast(Of ListViewItem).Where(Function(X) X.Checked).Count

        If Seleccionados = LVArmazens.Items.Count Then
            CBArmazens.CheckState = CheckState.Checked
        ElseIf Seleccionados <> 0 Then
            CBArmazens.CheckState = CheckState.Indeterminate
        Else
            CBArmazens.CheckState = CheckState.Unchecked
        End If

        CBArmazens.Text = Funções.LoadString(If(CBArmazens.CheckState = CheckState.Checked, "F2459", "F5048"))
    End Sub

    Public Sub VerificarRecodificarArtigo()
        ' The code fields and CalcularCodigo are unlocked when the user has the MAT018 right and
        ' RecodificarArtigo is on; focus then goes to CodArtigo for editing.
        If MateriaisParam.RecodificarArtigo = True AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT018", False) = True Then
            CodClasse.Enabled = True
            CodFamilia.Enabled = True
            CodSubFamilia.Enabled = True
            CodEstrutura.Enabled = True
            CalcularCodigo.Enabled = True
            CodArtigo.Enabled = True
            Cod01.Enabled = True
            Cod02.Enabled = True
            CodFabricante.Enabled = True
            Cod03.Enabled = True
            CodExterno.Enabled = True

            CodArtigo.Select()
        ElseIf MateriaisParam.RecodificarArtigo = False AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT018", False) = True AndAlso Materiais.VerificarMovimentosArtigo(Artigo, "", True) = False Then
            CodClasse.Enabled = True
            CodFamilia.Enabled = True
            CodSubFamilia.Enabled = True
            CodEstrutura.Enabled = True
            CalcularCodigo.Enabled = True
            CodArtigo.Enabled = True
            Cod01.Enabled = True
            Cod02.Enabled = True
            CodFabricante.Enabled = True
            Cod03.Enabled = True
            CodExterno.Enabled = True

            CodArtigo.Select()
        Else
            ' In every other case the code fields are locked and focus moves to the description,
            ' the first field still open for editing.
            CodClasse.Enabled = False
            CodFamilia.Enabled = False
            CodSubFamilia.Enabled = False
            CodEstrutura.Enabled = False
            CalcularCodigo.Enabled = False
            CodArtigo.Enabled = False
            Cod01.Enabled = False
            Cod02.Enabled = False
            CodFabricante.Enabled = False
            Cod03.Enabled = False
            CodExterno.Enabled = False

            DscArtigo.Select()
        End If
    End Sub
End Class
