<Collection("BaseDados")>
Public Class PrincipalTests

    Private ReadOnly BD As BaseDados

    Public Sub New(BD As BaseDados)
        Me.BD = BD
    End Sub

    ''' <summary>
    ''' An order already listed and loaded again in merge mode (PrincipalOT.CarregarOT, as the search
    ''' does) is counted once, and its responsible person is shown once.
    ''' </summary>
    <Fact>
    Public Sub UmaOrdemJaListadaRecarregadaContaUmaVez()
        BD.Entrar()
        Dim Ordem As String = "OT" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        BD.Inserir("Calibra", ("CodOrdClb", DbType.String, Ordem), ("DscOrdClb", DbType.String, "Rever"), ("StaOrdClb", DbType.String, "PR"),
                   ("DatProClb", DbType.DateTime, Now.Date), ("CodFunCnr", DbType.String, "ADMIN"))
        Using Resposta As New Respostas, Janela As New Principal(BaseDados.Produto, "ADMIN")
            Try
                For Each ApagarListagem In {True, False}
                    Janela.CarregarOT("AND Calibra.CodOrdClb = '" & Ordem & "' ", ApagarListagem)
                Next
                Assert.Equal(1, Principal.NroOTS.Programados)
                Assert.Equal("ADMIN", Principal.LVOTS.Single().Interventor)
            Finally
                Principal.LVOTS.Clear()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The main window's search adds an asset whose code begins a listed one's (CarregarObjectosListView's
    ''' merge load), and adds one to an empty list.
    ''' </summary>
    <Fact>
    Public Sub ProcurarAcrescentaOObjectoCujoCodigoComecaOutroDaLista()
        BD.Entrar()
        Dim Codigo As String = "P" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        For Each C In {Codigo, Codigo & "0"}
            BD.Inserir("Objectos", ("CodObjeto", DbType.String, C), ("DscObjeto", DbType.String, "Bomba"), ("FlgActivo", DbType.Boolean, True), ("FlgTipEnt", DbType.String, "I"))
        Next
        Using Resposta As New Respostas, Janela As New Principal(BaseDados.Produto, "ADMIN")
            For Each C In {Codigo & "0", Codigo}
                Janela.ProcurarPor.Text = C
                Janela.ProcurarPor.ForeColor = Color.Black
                Janela.ProcurarObjectos()
            Next
            Assert.Equal({Codigo, Codigo & "0"}, Janela.LVPrincipal.Items.Cast(Of ListViewItem).Select(Function(I) I.Text).OrderBy(Function(T) T))
        End Using
    End Sub

    ''' <summary>
    ''' Listing only the selected purchase orders (ActualizarListagemEncomendas) counts the partly and
    ''' the fully received ones by their state code, not by the state's caption.
    ''' </summary>
    <Fact>
    Public Sub AsEncomendasSeleccionadasContamAsRecebidasPeloEstado()
        BD.Entrar()
        Using Resposta As New Respostas, Janela As New Principal(BaseDados.Produto, "ADMIN")
            ' The list keeps a selection once its window exists.
            Assert.NotEqual(IntPtr.Zero, Janela.LVPrincipal.Handle)
            For Each E In {(1, "PAR", "Recebida parcialmente"), (2, "REC", "Recebida")}
                Dim Item As New ListViewItem({"E" & E.Item1, "", "", E.Item3}) With {.Tag = E.Item1}
                Item.SubItems(3).Tag = E.Item2
                Janela.LVPrincipal.Items.Add(Item).Selected = True
            Next
            Janela.ActualizarListagemEncomendas()
            Assert.Equal({1, 1}, {Principal.NroEncomendas.RecParcial, Principal.NroEncomendas.RecTotal})
        End Using
    End Sub

    <Fact>
    Public Sub PrincipalGuardaOUtilizadorQueOPluginAcessosLe()
        Using F As New Principal(BaseDados.Produto, "ADMIN")
            Assert.Equal("ADMIN", F.GetType().GetField("Utilizador").GetValue(Nothing).CodFuncionario)
        End Using
    End Sub

    ''' <summary>A right-click on the main window's tree opens the tree's menu.</summary>
    <Fact>
    Public Sub OMenuDaArvorePrincipalAbreComOBotaoDireito()
        Using Janela As New Principal(BaseDados.Produto, "ADMIN")
            Janela.CMTVPrincipal.Show(Janela.TVPrincipal, New Point(5, 5))
            Assert.True(Janela.CMTVPrincipal.Visible)
        End Using
    End Sub

    ''' <summary>Every form of the program builds from its own resources.</summary>
    <Fact>
    Public Sub CadaFormularioAbreOsSeusRecursos()
        Dim Falhas As New List(Of String)
        For Each T In GetType(Principal).Assembly.GetTypes()
            If Not GetType(Form).IsAssignableFrom(T) OrElse T.IsAbstract Then Continue For
            Dim C = T.GetConstructors().OrderBy(Function(x) x.GetParameters().Length).FirstOrDefault()
            If C Is Nothing Then Continue For
            Try
                CType(C.Invoke(C.GetParameters().Select(Function(p) If(p.ParameterType.IsValueType, Activator.CreateInstance(p.ParameterType), Nothing)).ToArray()), Form).Dispose()
            Catch Ex As Reflection.TargetInvocationException When TypeOf Ex.InnerException Is Resources.MissingManifestResourceException
                Falhas.Add(T.Name)
            Catch
            End Try
        Next
        Assert.Empty(Falhas)
    End Sub
End Class
