using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using BrightIdeasSoftware;
using PluginAcessos;
using PluginAcessos.DB;
using PluginAcessos.Models;
using PluginAcessos.Services;
using TorneLin;
using Xunit;

/// <summary>
/// The access-profile jobs as Mww5G runs them, against the SQL Server stand-in (stubs/SqlServer, started by
/// .ci/run). The plug-in keeps its connection for the whole process, so all tests share one database, made by
/// GalteTra's ActualizarEstruturaBD and given a few employees, warehouses and accesses.
/// </summary>
public class PerfisTests
{
    /// <summary>The host's user, as Mww5G's main form exposes it (static field Utilizador, read by reflection).</summary>
    public class Utilizador
    {
        public string CodFuncionario { get; set; }
    }

    public class Anfitriao : Form
    {
        public static Utilizador Utilizador = new Utilizador { CodFuncionario = "ADM" };
    }

    private static readonly Lazy<string> Base = new Lazy<string>(CriarBase);

    private static string CriarBase()
    {
        var porta = Environment.GetEnvironmentVariable("SQLSTANDIN_PORT");
        if (string.IsNullOrEmpty(porta)) porta = "14330";
        var cnx = $"Data Source=127.0.0.1,{porta};Initial Catalog=PluginAcessos{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa;";
        var r = new GalteTra.DB { Produto = "MWW" }.ActualizarEstruturaBD("SQL", cnx);
        Assert.True(r.OK, r.Erro);

        Executar(cnx, "INSERT INTO Funcionario (CodFunCnr, NomFunCnr) VALUES (@C, @N)", ("ADM", "Administrador"), ("F1", "Ana"), ("F2", "Bruno"), ("F3", "Carla"), ("F4", "Duarte"), ("F5", "Eva"));
        Executar(cnx, "INSERT INTO Armazem (CodArmaze, DscArmaze) VALUES (@C, @N)", ("A1", "Central"), ("A2", "Oficina"));
        Executar(cnx, "INSERT INTO TiposOT (CodTipClb, DscTipClb) VALUES (@C, @N)", ("PREV", "Preventiva"));
        Executar(cnx, "INSERT INTO WebAcessosGrupo (IdGrupo, Descricao) VALUES (@C, @N)", ("OT", "Ordens de trabalho"));
        Executar(cnx, "INSERT INTO WebAcessos (NomeAcess, Descricao, GrupoAces) VALUES (@C, @N, N'OT')", ("WOT01", "Consultar OT"));
        // Mww5G's user belongs to the admin profile (id 1), which SaveUserPerfil requires someone to keep.
        Executar(cnx, "INSERT INTO WebFuncionarioPerfil (CodFunCnr, IdPerfil_) SELECT @C, IdPerfil_ FROM WebPerfis WHERE NomePerfi = @N", ("ADM", "admin"));

        TorneLinContext.ConnectionString = cnx;
        return cnx;
    }

    private static void Executar(string cnx, string sql, params (string C, string N)[] linhas)
    {
        using var ligacao = new SqlConnection(cnx);
        ligacao.Open();
        foreach (var (c, n) in linhas)
        {
            using var cmd = new SqlCommand(sql, ligacao);
            cmd.Parameters.AddWithValue("@C", c);
            cmd.Parameters.AddWithValue("@N", n);
            cmd.ExecuteNonQuery();
        }
    }

    private static string NovoCodigo() => "P" + Guid.NewGuid().ToString("N").Substring(0, 6);

    private static T Controlo<T>(Control form, string nome) where T : Control => (T)form.Controls.Find(nome, true).Single();

    private static void Esperar(Func<bool> condicao)
    {
        var limite = DateTime.Now.AddSeconds(30);
        while (!condicao() && DateTime.Now < limite)
        {
            Application.DoEvents();
            Thread.Sleep(20);
        }
        Assert.True(condicao());
    }

    public PerfisTests()
    {
        _ = Base.Value;
        // The forms continue their background loads on the UI thread's context.
        SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
    }

    /// <summary>Runs corpo; each time a TForm is open (a modal dialog), acao is done to it. Returns how many times.</summary>
    private static int Durante<TForm>(Action corpo, Action<TForm> acao) where TForm : Form
    {
        var vezes = 0;
        EventHandler aoParar = (s, e) =>
        {
            foreach (var form in Application.OpenForms.OfType<TForm>().Where(f => f.Visible).ToList())
            {
                vezes++;
                acao(form);
            }
        };
        Application.Idle += aoParar;
        try
        {
            corpo();
        }
        finally
        {
            Application.Idle -= aoParar;
        }
        return vezes;
    }

    private static ListView Utilizadores(PainelAcessos painel)
    {
        Controlo<TabControl>(painel, "tabControl1").SelectedIndex = 1;
        return Controlo<ListView>(painel, "lvUtilizadores");
    }

    private static void Clicar(Control form, string barra, string botao) => Controlo<ToolStrip>(form, barra).Items[botao].PerformClick();

    [Fact]
    public void UmPerfilNovoGuardaAcessosArmazensEUtilizadoresEDepoisEliminaSe()
    {
        var codigo = NovoCodigo();
        using (var painel = new PainelAcessos("ADM"))
        {
            painel.Show();
            var editor = Controlo<EditorAcessos>(painel, "editorAcessos");
            Esperar(() => editor.Acessos.Count > 0);
            Controlo<TextBox>(painel, "txtCodigo").Text = codigo;
            Controlo<TextBox>(painel, "txtDescricao").Text = "Manutenção de turno";
            foreach (var acesso in editor.Acessos.Concat(editor.Armazens).Where(a => a.Codigo is "MAN019" or "WOT01" or "A1"))
                acesso.HasAcesses = true;
            Utilizadores(painel);
            Assert.Equal(1, Durante<Users>(() => Clicar(painel, "toolStrip1", "btnAdicionar"), users =>
            {
                foreach (var item in Controlo<ListView>(users, "UsersView").Items.Cast<ListViewItem>().Where(i => i.Text is "F1" or "F2"))
                    item.Selected = true;
                Clicar(users, "toolStrip1", "toolStripButton1");
            }));
            Assert.True(painel.Gravar());
        }

        var id = Perfis.GetIdOrDefaultFromNome(codigo).Value;
        using (var db = new TorneLinContext())
        {
            // The profile's rights are copied to each of its employees.
            Assert.Equal(new[] { "MAN019" }, db.Acessos.Where(a => a.CodUser__ == "F2").Select(a => a.CodRotAcs).ToList());
            Assert.Equal(new[] { Security.Encriptar("A1") }, db.AcessosArz.Where(a => a.CodUser__ == "F2").Select(a => a.CodRotAcs).ToList());
        }
        using (var painel = new PainelAcessos("ADM", id))
        {
            painel.Show();
            var editor = Controlo<EditorAcessos>(painel, "editorAcessos");
            Assert.Equal(new[] { "MAN019", "WOT01" }, editor.Acessos.Where(a => a.HasAcesses).Select(a => a.Codigo).OrderBy(c => c));
            Assert.Equal(new[] { "A1" }, editor.Armazens.Where(a => a.HasAcesses).Select(a => a.Codigo));
            var lista = Utilizadores(painel);
            Assert.Equal(new[] { "F1", "F2" }, lista.Items.Cast<ListViewItem>().Select(i => i.Text));

            // Adding users to a saved profile offers only those who do not have it yet.
            var oferecidos = new List<string>();
            Durante<Users>(() => Clicar(painel, "toolStrip1", "btnAdicionar"), users =>
            {
                oferecidos.AddRange(Controlo<ListView>(users, "UsersView").Items.Cast<ListViewItem>().Select(i => i.Text));
                users.Close();
            });
            Assert.Contains("F3", oferecidos);
            Assert.Contains("F5", oferecidos); // no test gives F5 a profile
            Assert.DoesNotContain("F1", oferecidos);

            foreach (ListViewItem item in lista.Items)
                item.Selected = true;
            Application.DoEvents();
            Clicar(painel, "toolStrip1", "btnRemover");
            Assert.True(painel.Gravar());
        }
        AcessosService.DeletePerfil(codigo);

        Assert.Null(Perfis.GetIdOrDefaultFromNome(codigo));
        using (var db = new TorneLinContext())
        {
            Assert.False(db.Acessos.Any(a => a.CodUser__ == "F1"));
            // The deleted profile leaves no warehouse rights behind.
            Assert.False(db.AcessosPerfilArmazem.Any(a => a.IdPerfil == id));
        }
    }

    [Fact]
    public void MarcarTodosNosArmazensDepoisDeUmGrupoTodoMarcadoMarcaOsArmazens()
    {
        using var painel = new PainelAcessos("ADM");
        painel.Show();
        var editor = Controlo<EditorAcessos>(painel, "editorAcessos");
        Esperar(() => editor.Acessos.Count > 0);
        editor.Acessos.Single(a => a.Codigo == "WOT01").HasAcesses = true;
        var arvore = Controlo<TreeView>(editor, "tvModulos");
        var nos = arvore.Nodes.Cast<TreeNode>().SelectMany(n => n.Nodes.Cast<TreeNode>().Prepend(n)).ToList();
        // The web group OT has all its accesses checked; then the warehouses, none checked, are shown.
        arvore.SelectedNode = nos.Single(n => ((AcessoModuloModel)n.Tag).idWeb == "OT");
        arvore.SelectedNode = nos.Single(n => ((AcessoModuloModel)n.Tag).Tabela == "AcessosArz");
        var todos = Controlo<CheckBox>(editor, "checkBox1");
        todos.Checked = !todos.Checked;

        Assert.All(editor.Armazens, a => Assert.True(a.HasAcesses));
    }

    [Fact]
    public void EliminarNaListaUmPerfilComUtilizadoresAvisaENaoElimina()
    {
        var codigo = NovoCodigo();
        var id = AcessosService.AddPerfil("Em uso", codigo);
        AcessosService.EditFuncionariosPerfil("ADM", id, new List<Funcionarios> { new Funcionarios { Codigo = "F3" } });

        using var ecra = new UserProfiles();
        ecra.Show();
        var lista = Controlo<FastDataListView>(ecra, "fastDataListView1");
        Esperar(() => lista.Items.Cast<ListViewItem>().Any(i => i.Text == codigo));
        lista.Items.Cast<ListViewItem>().First(i => i.Text == codigo).Selected = true;
        Application.DoEvents();
        var avisos = Durante<DeleteErrorMessage>(() => Clicar(ecra, "toolStrip1", "toolStripButton2"), aviso => aviso.Close());

        Assert.Equal(1, avisos);
        Assert.Equal(id, Perfis.GetIdOrDefaultFromNome(codigo));
    }

    [Fact]
    public void AFichaDoUtilizadorDaLheOPerfilEscolhidoEOsSeusAcessos()
    {
        var codigo = NovoCodigo();
        var id = AcessosService.AddPerfil("Consulta", codigo);
        var acessos = AcessosService.GetAllAcesses(null);
        acessos.First(a => a.Codigo == "MAN020").HasAcesses = true;
        AcessosService.EditPerfil(id, "Consulta", acessos, new List<AcessoItemModel>(), new List<AcessoItemModel>());

        // Mww5G's main form is the second open form; ComboPerfis reads its user from there.
        using var primeiro = new Form();
        using var anfitriao = new Anfitriao();
        primeiro.Show();
        anfitriao.Show();
        var combo = new ComboPerfis();
        anfitriao.Controls.Add(combo);
        Application.DoEvents();
        Assert.False(combo.MyLoad("F4"));
        var caixa = Controlo<ComboBox>(combo, "comboBox1");
        caixa.SelectedItem = caixa.Items.OfType<ComboPerfilModel>().Single(p => p.Codigo == codigo);
        combo.Save("F4");

        Assert.Equal(codigo, Perfis.GetFuncionarioPerfil("F4").Codigo);
        using var db = new TorneLinContext();
        Assert.Equal(new[] { "MAN020" }, db.Acessos.Where(a => a.CodUser__ == "F4").Select(a => a.CodRotAcs).ToList());
    }

    [Fact]
    public void UmTipoDeOTNovoFicaAcessivelAosAdministradores()
    {
        PluginAcessos.Helpers.AdminHelper.AdminAcessosTipOt("CORR");

        using var db = new TorneLinContext();
        Assert.Equal(new[] { Security.Encriptar("ADMCORR") }, db.AcessosTiposOT.Where(a => a.CodUser__ == "ADM").Select(a => a.CodTipClb).ToList());
        Assert.False(db.AcessosTiposOT.Any(a => a.CodUser__ == "F1"));
    }
}
