' Dialog that lists employees holding web access, keeps only those whose stored access code
' matches an encrypted value built from their code, a licence end date and the company name, and
' lets the user delete entries until the list fits the licensed plus borrowed quota. The caller
' sets Produto, AcessosLic and AcessosEmp before showing it. Load copies Produto into the helpers,
' builds the columns and calls CarregarPostosMwwWeb, which fills both the ListView and
' Utilizadores. ExcluirPostoMwwWeb removes an entry from both, renumbers the rows and is the only
' place that enables OK.
Imports System.Collections.Generic
Imports WindowsControl

Public Class AcessosTorneLinWeb

#Region "Variáveis"

  Private Funções As New Functions
  Private Licenciamento As New License
  Private Propriedades As New Properties

  ''' <summary>
  ''' Number of borrowed accesses; a non-zero value adds the borrowed count to the heading and marks
  ''' a gray band of rows after the licensed ones.
  ''' </summary>
  Public AcessosEmp As Int32 = 0
  Public AcessosLic As Int32 = 0
  ''' <summary>
  ''' Verified accesses, kept in step with the ListView rows; each deletion removes the matching
  ''' entry, so after OK it holds only what remains.
  ''' </summary>
  Public Utilizadores As New List(Of MwwWebAcesso)
  Public Produto As String

#End Region 'Variáveis

#Region "Eventos"

  Private Sub AcessosTorneLinWeb_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    Select Case e.KeyCode
      Case Keys.Delete
        ' The non-zero count is treated as True, and deletion acts only on the first selected
        ' item.
        If LVAcessos.SelectedItems.Count Then ExcluirPostoMwwWeb()
      Case Keys.Escape
        DialogResult = DialogResult.Cancel
    End Select

  End Sub

  Private Sub AcessosTorneLinWeb_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

    ' Produto must already be set by the caller, since it is copied into the three helpers here
    ' before any of them is used.
    Funções.Produto = Produto
    Licenciamento.Produto = Produto
    Propriedades.Produto = Produto

    With Funções
      Text = .LoadString("F3982")      ' >>>>>>>>>>>>>>>> Acessos TorneLin Web
      If AcessosEmp Then
        LBTexto01.Text = .LoadString("F3983") & " " & AcessosLic & " " & .LoadString("F3976") & " + " _
                         & AcessosEmp & " " & .LoadString("F2991") & "."      ' >>>>>>>>>>>>>>>> Licenciados ___ Acessos e emprestados ___ . 
      Else
        LBTexto01.Text = .LoadString("F3983") & " " & AcessosLic & " " & .LoadString("F3976") & "."      ' >>>>>>>>>>>>>>>> Licenciados ___ Acessos . 
      End If
      LBTexto02.Text = .LoadString("F4426")          ' >>>>>>>>>>>>>>>> Selecione o(s) Acesso(s) que pretende excluir:
      Excluir.Text = .LoadString("F0089")            ' >>>>>>>>>>>>>>> Excluir
      ExcluirMenuItem.Text = .LoadString("F0089")    ' >>>>>>>>>>>>>>> Excluir
      OK.Text = .LoadString("F0075")                 ' >>>>>>>>>>>>>>>>> OK
      Cancelar.Text = .LoadString("F0076")           ' >>>>>>>>>>>>>>>>> Cancelar
    End With

    With LVAcessos
      .Columns.Add(Funções.LoadString("F0566"), 60, HorizontalAlignment.Left)  ' >>>>>>>>>>> Nº
      .Columns.Add(Funções.LoadString("F0579"), 120, HorizontalAlignment.Left)  ' >>>>>>>>>>> Id. Funcionario
      .Columns.Add(Funções.LoadString("F0298"), 480, HorizontalAlignment.Left)  ' >>>>>>>>>>> Funcionário
    End With

    CarregarPostosMwwWeb()

    ' OK starts disabled and is enabled only after a deletion leaves the list within quota.
    OK.Enabled = False

  End Sub

  Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click

    DialogResult = System.Windows.Forms.DialogResult.Cancel

  End Sub

  Private Sub Excluir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Excluir.Click, _
                                                                                               ExcluirMenuItem.Click

    If LVAcessos.SelectedItems.Count Then
      ExcluirPostoMwwWeb()
    Else
      MsgBox(Funções.LoadString("F2616"), MsgBoxStyle.Information, Funções.LoadString("F0020"))    ' >>>>>>>>>>>> TorneLin & >>>>>>>>>>>>> Não existe nenhum item selecionado.
    End If

    LVAcessos.Select()
    LVAcessos.Focus()

  End Sub

  Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

    DialogResult = System.Windows.Forms.DialogResult.OK

  End Sub

#End Region 'Eventos

#Region "Métodos"

  Public Sub CarregarPostosMwwWeb()

    Dim Sql As String = String.Empty
    Dim NomeEmpresa As String = String.Empty
    Dim LVsAcessosExistentes As New List(Of ListViewItem)
    Dim Nro As Int32 = 1
    Dim PrdLic As License.PrdLicenciamento = New License.PrdLicenciamento
    Dim Estado As Boolean = False

    Sql = "SELECT CodFunCnr, NomFunCnr, CodMwwWeb " & _
          "FROM Funcionario " & _
          "WHERE NOT CodMwwWeb IS NULL AND CodMwwWeb <> '' " & _
          "ORDER BY NroMwwWeb"

    Using DsDados As DataSet = Funções.BDSelect(Sql)

      ' Guards against a result with no tables; an empty table simply skips the loop and adds
      ' nothing.
      If DsDados.Tables.Count Then

        Try

          ' The licence check and company name are read only when there is at least one row to
          ' verify.
          If DsDados.Tables(0).Rows.Count Then

            PrdLic = Licenciamento.VerificarLicenciamento(Licenciamento.ChaveLicenciamento)
            NomeEmpresa = Propriedades.NomeEmpresa

          End If

          For Each Linha As DataRow In DsDados.Tables(0).Rows

            If Linha.IsNull("CodFunCnr") = False Then

              If Linha("CodFunCnr") <> "" Then

                Estado = False

                ' The expected code is the encryption of employee code, end date (dd-MM-yyyy) and
                ' company name joined by "ÿ". The licensed end date is tried first, then the
                ' borrowed one. A row matching neither is left out of both the list and
                ' Utilizadores and does not advance Nro.
                If Linha("CodMwwWeb") = Funções.Encriptar(Linha("CodFunCnr") & "ÿ" & _
                                                          PrdLic.DataLicFimTorneLinWeb.ToString("dd-MM-yyyy") & "ÿ" & _
                                                          NomeEmpresa) Then

                  Utilizadores.Add(New MwwWebAcesso With {.CodUtilizador = Linha("CodFunCnr"), .TipoLic = MwwWebAcesso.Lic.Licenciado, .DataFim = PrdLic.DataLicFimTorneLinWeb})

                  Estado = True

                ElseIf Linha("CodMwwWeb") = Funções.Encriptar(Linha("CodFunCnr") & "ÿ" & _
                                                              PrdLic.DataLicFimTorneLinWebEmp.ToString("dd-MM-yyyy") & "ÿ" & _
                                                              NomeEmpresa) Then

                  Utilizadores.Add(New MwwWebAcesso With {.CodUtilizador = Linha("CodFunCnr"), .TipoLic = MwwWebAcesso.Lic.Emprestado, .DataFim = PrdLic.DataLicFimTorneLinWebEmp})

                  Estado = True

                End If

                If Estado Then

                  Dim LVAcesso As New ListViewItem

                  With LVAcesso

                    .Text = Nro

                    .SubItems.Add(Linha("CodFunCnr"))

                    If Linha.IsNull("NomFunCnr") = False Then
                      .SubItems.Add(Linha("NomFunCnr"))
                    Else
                      .SubItems.Add("")
                    End If

                    ' Rows are coloured by position. With AcessosLic = 3 and AcessosEmp = 2, rows
                    ' 1–3 use the normal text colour, rows 4–5 are gray, and row 6 onward is red.
                    If Nro <= AcessosLic Then
                      .ForeColor = SystemColors.WindowText

                    ElseIf Nro > AcessosLic And Nro <= AcessosLic + AcessosEmp Then
                      .ForeColor = Color.Gray

                    Else
                      .ForeColor = Color.FromArgb(255, 248, 34, 61) 'vermelho

                    End If

                    LVsAcessosExistentes.Add(LVAcesso)

                  End With 'ListViewItem

                  Nro += 1

                End If

              End If

            End If

          Next Linha

          ' Items are added in one call after the loop, so an exception shows the error dialog
          ' with no rows listed. Entries already put in Utilizadores before the failure remain.
          LVAcessos.Items.AddRange(LVsAcessosExistentes.ToArray)

        Catch Ex As Exception
          With New Erro
            .Produto = Produto
            .CodErro.Text = Ex.Message
            .ShowDialog()
          End With
        End Try

      End If

      ' Empties the DataSet's tables before Using disposes it.
      DsDados.Clear()

    End Using

  End Sub

  Public Sub ExcluirPostoMwwWeb()

    Dim IndexItemSeleccionado As Int32 = 0
    Dim Nro As Int32 = 0

    ' The confirmation defaults to No and shows the code and name from the first selected row.
    If MsgBox(Funções.LoadString("F3985") & Environment.NewLine & Environment.NewLine & _
              " - " & LVAcessos.SelectedItems(0).SubItems(1).Text & " - " & _
              LVAcessos.SelectedItems(0).SubItems(2).Text, _
             MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, _
             Funções.LoadString("F0020")) = MsgBoxResult.Yes Then                   ' >>>>>>>>>>>>>>>> Tem a certeza que quer excluir o Acesso ao TorneLin Web de: _ _
                                                                                    ' >>>>>>>>>>>>>>>> TorneLin

      Dim MwwWebAcs As MwwWebAcesso = Utilizadores.FirstOrDefault(Function(X) X.CodUtilizador = LVAcessos.SelectedItems(0).SubItems(1).Text)

      ' The row is removed only when a Utilizadores entry has its code; for duplicate codes the
      ' first match goes.
      If MwwWebAcs IsNot Nothing Then

        Utilizadores.Remove(MwwWebAcs)

        ' The index is saved before removal so the next row, or the new last row when the last was
        ' deleted, can be reselected.
        IndexItemSeleccionado = LVAcessos.SelectedItems(0).Index

        LVAcessos.Items.Remove(LVAcessos.SelectedItems(0))

        If LVAcessos.Items.Count Then

          If LVAcessos.Items.Count <= IndexItemSeleccionado Then IndexItemSeleccionado = LVAcessos.Items.Count - 1

          LVAcessos.Items(IndexItemSeleccionado).Selected = True
          LVAcessos.Items(IndexItemSeleccionado).Focused = True
          LVAcessos.Items(IndexItemSeleccionado).EnsureVisible()

        End If

        ' Renumbers from 1 and recolours with the same bands as loading, so rows move up into the
        ' licensed or borrowed band as others are deleted.
        For Each LVItem As ListViewItem In LVAcessos.Items
          Nro += 1
          LVItem.Text = Nro
          If Nro <= AcessosLic Then
            LVItem.ForeColor = SystemColors.WindowText
          ElseIf Nro > AcessosLic And Nro <= AcessosLic + AcessosEmp Then
            LVItem.ForeColor = Color.Gray
          Else
            LVItem.ForeColor = Color.FromArgb(255, 248, 34, 61)  'vermelho
          End If
        Next LVItem

        ' For example, with a quota of 3 + 2 and 7 rows, two deletions leave Nro = 5 and OK
        ' becomes enabled; an empty list also qualifies.
        If Nro <= AcessosLic + AcessosEmp Then OK.Enabled = True

      End If

    End If

    ' Focus returns to the list whether or not the deletion was confirmed, so Delete keeps working
    ' from the keyboard.
    LVAcessos.Select()
    LVAcessos.Focus()

  End Sub

#End Region 'Métodos

End Class
