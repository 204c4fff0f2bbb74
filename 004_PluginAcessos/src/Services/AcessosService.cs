/*
 * Reads and edits access profiles in the TorneLin database through Entity Framework, and each
 * method opens its own TorneLinContext. The read methods list warehouses, OT types, module
 * authorisations, web accesses and employees. They left-join the profile tables so that each item
 * comes back with a flag showing whether a given profile holds it, and with a description in the
 * current language when a text exists. A profile's rights live in per-profile tables, and
 * assigning a profile to employees copies those rights into per-user rows in Acessos, AcessosArz
 * and AcessosTiposOT, with changes to access codes written to the audit tables. Bulk removals use
 * the EntityFramework.Extensions Delete call, which runs its statement at once rather than at
 * SaveChanges, so the order of deletes, adds and saves in each method matters.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Entity;
using System.Linq;
using System.Windows.Forms;
using ChangeDetector;
using PluginAcessos.DB;
using PluginAcessos.Models;
using PluginAcessos.Resources;
using TorneLin;
using PluginAcessos.Helpers;
using EntityFramework.Extensions;
using PluginAcessos.Outro;

namespace PluginAcessos.Services
{
    /// <summary>
    /// Holds no per-call state, since every method opens a new context. Changes made by one call
    /// are seen by the next only after that call has saved them.
    /// </summary>
    internal static class AcessosService
    {
        private static readonly ResourceManagerHelper resourceManager =
            new ResourceManagerHelper();

        /// <summary>
        /// Returns every active warehouse, where a null FlgActivo counts as active, with HasAcesses
        /// true when idPerfil has a row for it in AcessosPerfilArmazem. The left join through
        /// DefaultIfEmpty keeps warehouses with no such row, giving a null apa and so HasAcesses
        /// false. Distinct collapses the repeated items a warehouse gets when it has several
        /// matching rows.
        /// </summary>
        public static List<AcessoItemModel> GetAllArmaz(int? idPerfil)
        {
            var db = new TorneLinContext();
            return db.Armazem
                .Where(ar => ar.FlgActivo ?? true)
                .SelectMany(armaz => db.AcessosPerfilArmazem.Where(a => a.CodArmaze == armaz.CodArmaze && a.IdPerfil == idPerfil).DefaultIfEmpty(),
                    (armaz, apa) => new AcessoItemModel
                    {
                        Codigo = armaz.CodArmaze,
                        Descricao = armaz.DscArmaze,
                        HasAcesses = apa != null,
                        IsArmz = true,
                        IsTipOT = false
                    }).Distinct().ToList().Distinct().ToList();
        }

        /// <summary>
        /// Removes the warehouse from every profile, not from a single one. The batch Delete runs
        /// its statement straight away, so the following SaveChanges has nothing of its own to
        /// write.
        /// </summary>
        public static void RemoveAcessoPerfilArmz(string codArmz)
        {
            TorneLinContext db = new TorneLinContext();
            db.AcessosPerfilArmazem.Where(ac => ac.CodArmaze == codArmz).Delete();
            db.SaveChanges();
        }

        /// <summary>
        /// Uses the same left-join pattern as GetAllArmaz, but over all OT types with no active
        /// filter. Each type comes back with HasAcesses true when idPerfil has a row for it in
        /// AcessosPerfilTiposOT.
        /// </summary>
        public static List<AcessoItemModel> GetAllTiposOt(int? idPerfil)
        {
            var db = new TorneLinContext();
            return (from tipOt in db.TiposOT
                    from ata in db.AcessosPerfilTiposOT.Where(a => a.CodTipClb == tipOt.CodTipClb && a.IdPerfil == idPerfil)
                    .DefaultIfEmpty()
                    select new AcessoItemModel
                    {
                        Codigo = tipOt.CodTipClb,
                        Descricao = tipOt.DscTipClb,
                        HasAcesses = ata != null,
                        IsWeb = false,
                        IsArmz = false,
                        IsTipOT = true
                    }).Distinct().ToList().Distinct().ToList();
        }

        /// <summary>
        /// Lists every module authorisation and every web access, with HasAcesses set when idPerfil already has it.
        /// Descriptions use the text in the current language, else the item's own.
        /// </summary>
        public static List<AcessoItemModel> GetAllAcesses(int? idPerfil)
        {
            var db = new TorneLinContext();
            var lang = LocalizationHelper.getLang();

            // Both joins are left joins, so an item with no text in lang still appears with a null
            // txt. In the database query txt.Descricao then yields null instead of throwing, and
            // the ?? falls back to the item's own description.
            var autorizacoes = (from item in db.AcessosAutorizacaoItem
                                from txt in db.AcessosAutorizacaoItemTextos.Where(t => t.IdAutorizacao == item.IdAutorizacao && t.Idioma == lang)
                                .DefaultIfEmpty()
                                from apa in db.AcessosPerfilAutorizacao.Where(a => a.IdAutorizacao == item.IdAutorizacao && a.IdPerfil == idPerfil)
                                .DefaultIfEmpty()
                                orderby item.Ordem
                                select new AcessoItemModel
                                {
                                    Codigo = item.Codigo,
                                    Descricao = txt.Descricao ?? item.Descricao,
                                    HasAcesses = apa != null,
                                    IsWeb = false,
                                    IdAutorizacao = item.IdAutorizacao,
                                    IdModuloMww = item.IdAutModulo
                                }).ToList();

            var web = (from acesso in db.WebAcessos
                       from txt in db.WebAcessosTextos.Where(t => t.IdAcesso_ == acesso.IdAcesso_ && t.Idioma == lang)
                       .DefaultIfEmpty()
                       from wpa in db.WebPerfilAcesso.Where(a => a.IdAcesso_ == acesso.IdAcesso_ && a.IdPerfil_ == idPerfil)
                       .DefaultIfEmpty()
                       select new AcessoItemModel
                       {
                           Codigo = acesso.NomeAcess,
                           Descricao = txt.Descricao ?? acesso.Descricao,
                           HasAcesses = wpa != null,
                           IsWeb = true,
                           IdAcesso = acesso.IdAcesso_,
                           GrupoWeb = acesso.GrupoAces
                       }).ToList();

            // Authorisations come first, sorted by Ordem, followed by the web accesses in whatever
            // order the database returns them. IsWeb tells the two kinds apart: only
            // authorisations carry IdAutorizacao and IdModuloMww, and only web items carry
            // IdAcesso and GrupoWeb.
            return autorizacoes.Concat(web).ToList();
        }

        /// <summary>
        /// Lists employees with respect to the profile whose NomePerfi is perfilCodigo. When such a
        /// profile exists, each employee is paired with each of their profile links to a different
        /// profile, so an employee linked only to this profile drops out. When no profile has that
        /// name, every employee is returned.
        /// </summary>
        internal static List<Funcionarios> GetAllFuncionarios(string perfilCodigo)
        {

            var db = new TorneLinContext();


            // All profiles are loaded into memory once, so the Any and FirstOrDefault below run in
            // memory. FirstOrDefault cannot return null once Any has found a match.
            var webPerfisCheck = db.WebPerfis.Distinct().ToList();
            if (webPerfisCheck.Any(w => w.NomePerfi == perfilCodigo))
            {
                var wperfil = webPerfisCheck.FirstOrDefault(wp => wp.NomePerfi == perfilCodigo).IdPerfil_;
                var funcionarios = db.Funcionario.SelectMany(func => db.WebFuncionarioPerfil.Where(w => w.CodFunCnr == func.CodFunCnr).DefaultIfEmpty().Where(i => i.IdPerfil_ != wperfil), (func, wfp) => new Funcionarios
                {
                    Codigo = func.CodFunCnr,
                    Descricao = func.NomFunCnr,
                });

                // Distinct in the query keeps an employee once even when several of their links
                // pass the filter.
                return funcionarios.Distinct().ToList().Distinct().ToList();
            }

            var funcionariosOthers = db.Funcionario.Select(func => new Funcionarios
            {
                Codigo = func.CodFunCnr,
                Descricao = func.NomFunCnr,
            });

            return funcionariosOthers.Distinct().ToList().Distinct().ToList();
        }

        /// <summary>
        /// The employees who have profile idPerfil, marked BelongsToProfile.
        /// </summary>
        internal static List<Funcionarios> GetFuncionariosPerfil(int idPerfil)
        {
            var db = new TorneLinContext();
            // The Join is an inner join, so a link whose code has no matching employee is dropped.
            // Distinct keeps an employee once if they are linked to the profile more than once.
            return db.WebFuncionarioPerfil.Where(w => w.IdPerfil_ == idPerfil)
                .Join(db.Funcionario, w => w.CodFunCnr, func => func.CodFunCnr, (w, func) => new Funcionarios
                {
                    Codigo = func.CodFunCnr,
                    Descricao = func.NomFunCnr,
                    BelongsToProfile = true
                }).Distinct().ToList();
        }

        /// <summary>
        /// The employees with the given codes.
        /// </summary>
        internal static List<Funcionarios> GetFuncionarios(List<string> codigos)
        {
            var db = new TorneLinContext();
            // codigos.Contains is sent to the database as a list of values, so an empty list
            // returns no employees. Codes with no matching employee are simply absent from the
            // result.
            return db.Funcionario.Where(func => codigos.Contains(func.CodFunCnr))
                .Select(func => new Funcionarios
                {
                    Codigo = func.CodFunCnr,
                    Descricao = func.NomFunCnr,
                }).ToList();
        }

        //OK sem campos de auditoria
        public static List<AcessoModuloModel> GetAcessosAutorizacaoModulo()
        {
            // Returns every module with its parent id in pai, so a caller can link each module to
            // its parent.
            var db = new TorneLinContext();
            var lang = LocalizationHelper.getLang();

            // For any language other than "en", the module's text in that language is left-joined,
            // falling back to the module's own Descricao when the text is missing. For "en", the
            // base description is used with no join. This test is case-sensitive, unlike the one
            // in EditPerfilDescricao.
            if (lang != "en")
            {
                return db.AcessosAutorizacaoModulo
                     .SelectMany(am => db.AcessosAutorizacaoModuloTextos.Where(w => w.IdAutModulo == am.IdAutModulo && w.Idioma == lang).DefaultIfEmpty(),
                    (s, amt) => new AcessoModuloModel
                    {
                        ID = s.IdAutModulo,
                        Descr = amt.Descricao ?? s.Descricao, //para o inglês está sempre a NULL
                        pai = s.IdAutModulo_pai,
                        Tabela = s.Tabela,
                        IsWeb = false
                    }).ToList();
            }
            return db.AcessosAutorizacaoModulo
                        .Select(s => new AcessoModuloModel
                        {
                            ID = s.IdAutModulo,
                            Descr = s.Descricao,
                            pai = s.IdAutModulo_pai,
                            Tabela = s.Tabela,
                            IsWeb = false
                        }).ToList();
        }

        //OK sem campos de auditoria
        public static List<AcessoModuloModel> GetWebAcessosByGrupo(int pai)
        {
            // Builds one node per web access group. Each node has ID 0, the group id in idWeb, the
            // given pai as its parent, an empty Filhos list for the caller to fill, and IsWeb set.
            var db = new TorneLinContext();
            var lang = LocalizationHelper.getLang();

            if (lang != "en")
            {
                // Groups and their texts are materialised with ToList before the nodes are built,
                // so the AcessoModuloModel objects and their new lists are created in memory
                // rather than inside the database query.
                return
                    db.WebAcessosGrupo.SelectMany(ac => db.WebAcessosGrupoTextos.Where(w => w.IdGrupo == ac.IdGrupo && w.Idioma == lang).DefaultIfEmpty(), (ag, agt) => new { idWeb = ag.IdGrupo, Descr = agt.Descricao ?? ag.Descricao }).ToList().Select(grupo =>
                        new AcessoModuloModel
                        {
                            ID = 0,
                            idWeb = grupo.idWeb,
                            Descr = grupo.Descr,
                            pai = pai,
                            Filhos = new List<AcessoModuloModel>(),
                            IsWeb = true
                        }).ToList();
            }
            return db.WebAcessosGrupo.ToList().Select(x => new AcessoModuloModel
            {
                ID = 0,
                idWeb = x.IdGrupo,
                Descr = x.Descricao,
                pai = pai,
                Filhos = new List<AcessoModuloModel>(),
                IsWeb = true
            }).ToList();
        }

        /// <summary>
        /// Creates a profile with codigo stored in NomePerfi and nome in Descricao, and returns its
        /// new id.
        /// </summary>
        public static int AddPerfil(string nome, string codigo)
        {
            TorneLinContext db = new TorneLinContext();
            var perfil = new WebPerfis { NomePerfi = codigo, Descricao = nome };
            db.WebPerfis.Add(perfil);
            // Saved before the texts are built, so that perfil.IdPerfil_ holds the stored key when
            // the text rows use it.
            db.SaveChanges();

            // Adds one text row holding nome for each language that already appears in
            // WebPerfisTextos. For example, if texts exist in "pt" and "es", two rows are added.
            // If that table is empty, no rows are added and only the base description exists.
            var idiomas = db.WebPerfisTextos.Select(p => p.CodIdioma).Distinct().ToList();
            foreach (var idioma in idiomas)
            {
                var webPerfisTextos = new WebPerfisTextos { CodIdioma = idioma, Descricao = nome, IdPerfil_ = perfil.IdPerfil_ };
                db.WebPerfisTextos.Add(webPerfisTextos);
            }
            db.SaveChanges();

            return perfil.IdPerfil_;
        }


        /// <summary>
        /// Assigns profile idPerfil to the employees in items and rebuilds their per-user access
        /// rows from the profile's stored rights. An empty list returns before anything is read or
        /// changed.
        /// </summary>
        public static void EditFuncionariosPerfil(string currentUser, int idPerfil, List<Funcionarios> items)
        {
            TorneLinContext db = new TorneLinContext();

            if (items.Count == 0)
                return;

            var funcionarios = items.Select(i => i.Codigo).ToList();

            // These three queries are not run here. Each foreach below enumerates them again,
            // re-running them against the database.
            var currentRoles = db.AcessosPerfilAutorizacao
                .Join(db.AcessosAutorizacaoItem, aut => aut.IdAutorizacao, it => it.IdAutorizacao, (aut, it) => new { aut, it })
                .Where(h => h.aut.IdPerfil == idPerfil)
                .Select(h => new { h.aut.IdAutorizacao, Codigo = h.it.Codigo });

            var currentArmzs = db.AcessosPerfilArmazem
                .Where(arz => arz.IdPerfil == idPerfil)
                .Select(arz => new { arz.CodArmaze });

            var currentTiposOT = db.AcessosPerfilTiposOT
                .Where(ato => ato.IdPerfil == idPerfil)
                .Select(ato => new { ato.CodTipClb });

            foreach (var func in funcionarios)
            {
                var userAcessosTabtela = db.Acessos.Where(ac => ac.CodUser__ == func).Select(ac => ac.CodRotAcs);
                // Compares the employee's stored access codes with the profile's authorisation
                // codes, and audits the differences before the old codes are removed.
                IElementChangeCollection<string> changes = new CollectionChangeDetector<string>()
                   .GetChanges(userAcessosTabtela.ToList(),
                   currentRoles.Select(ac => ac.Codigo).ToList());


                // RegistarAlteracoesAuditDet saves on its own, so the audit rows are written
                // before the delete below runs.
                RegistarAlteracoesAuditDet(db, changes, func, currentUser, TipoOpecao.U);

                // The batch Delete runs immediately, so the employee's old access rows are gone
                // before the new ones are queued further down.
                db.Acessos.Where(ac => ac.CodUser__ == func).Delete();
            }

            //salvar para poder adicionar
            db.SaveChanges();

            //acesso de armazens
            foreach (var func in funcionarios)
            {
                // Removes each employee's warehouse access rows at once, before any replacement
                // rows are queued.
                db.AcessosArz.Where(ar => ar.CodUser__ == func).Delete();
            }
            //salvar para poder adicionar
            db.SaveChanges();

            //acesso de tiposOt
            foreach (var func in funcionarios)
            {
                // Removes each employee's OT-type access rows at once, in the same way.
                db.AcessosTiposOT.Where(ar => ar.CodUser__ == func).Delete();
            }
            db.SaveChanges();

            //os que vao ficar
            db.WebFuncionarioPerfil.Where(fp => funcionarios.Contains(fp.CodFunCnr)).Delete();
            // The employees' links to any profile have just been deleted. This loop queues, for
            // each employee, one link to idPerfil and one row per authorisation code, warehouse
            // and OT type of the profile.
            foreach (var func in funcionarios)
            {
                var wf = new WebFuncionarioPerfil { CodFunCnr = func, IdPerfil_ = idPerfil };
                db.WebFuncionarioPerfil.Add(wf);

                foreach (var role in currentRoles)
                {
                    var acc = new Acessos { CodUser__ = func, CodRotAcs = role.Codigo };
                    db.Acessos.Add(acc);
                }

                foreach (var arml in currentArmzs)
                {
                    // Warehouse rows store the warehouse code passed through Security.Encriptar,
                    // with no employee code in it.
                    var arz = new AcessosArz { CodUser__ = func, CodRotAcs = Security.Encriptar(arml.CodArmaze) };
                    db.AcessosArz.Add(arz);
                }

                foreach (var tipOt in currentTiposOT)
                {
                    // OT-type rows store the encrypted concatenation of employee code and type
                    // code. For employee "E1" and type "T2", the value passed to Encriptar is
                    // "E1T2".
                    var ato = new AcessosTiposOT { CodUser__ = func, CodTipClb = Security.Encriptar($"{func}{tipOt.CodTipClb}") };
                    db.AcessosTiposOT.Add(ato);
                }

            }

            // This delete runs at once and removes every link already stored for idPerfil. The
            // links queued above are inserted only by the SaveChanges that follows, so afterwards
            // the profile's members are exactly the employees in items.
            db.WebFuncionarioPerfil.Where(wpa => wpa.IdPerfil_ == idPerfil).Delete();
            db.SaveChanges();

        }
        /// <summary>
        /// Clears the per-user access rows and profile link of each employee marked
        /// BelongsToProfile, and ignores the others in the list. The deletes run immediately, so
        /// SaveChanges has nothing queued from them.
        /// </summary>
        public static void RemoveAccess(List<Funcionarios> funcionariosParaRemover)
        {
            TorneLinContext db = new TorneLinContext();
            foreach (var func in funcionariosParaRemover.Where(f => f.BelongsToProfile).ToList())
            {
                db.Acessos.Where(ac => ac.CodUser__ == func.Codigo).Delete();
                db.AcessosArz.Where(ac => ac.CodUser__ == func.Codigo).Delete();
                db.AcessosTiposOT.Where(ac => ac.CodUser__ == func.Codigo).Delete();
                db.WebFuncionarioPerfil.Where(ac => ac.CodFunCnr == func.Codigo).Delete();
            }

            db.SaveChanges();
        }



        /// <summary>
        /// Renames the profile in the current language, then saves.
        /// </summary>
        public static void EditPerfil(int idPerfil, string nomPerfil)
        {
            TorneLinContext db = new TorneLinContext();
            EditPerfilDescricao(db, idPerfil, nomPerfil);
            db.SaveChanges();
        }

        /// <summary>
        /// Changes the profile's name for the current language without saving, so callers must
        /// save. An existing text row in that language is updated. Otherwise English updates the
        /// base WebPerfis description, which First requires to exist, and any other language gets a
        /// new text row.
        /// </summary>
        private static void EditPerfilDescricao(TorneLinContext db, int idPerfil, string nomPerfil)
        {
            var lang = LocalizationHelper.getLang();
            var perfilTextos = db.WebPerfisTextos.Where(p => p.IdPerfil_ == idPerfil && p.CodIdioma == lang)
                    .FirstOrDefault();

            if (perfilTextos != null)
                perfilTextos.Descricao = nomPerfil;
            else
            {
                // Compared without regard to case, so "EN" is treated like "en".
                if (lang.Equals("en", StringComparison.InvariantCultureIgnoreCase))
                    db.WebPerfis.First(p => p.IdPerfil_ == idPerfil).Descricao = nomPerfil;
                else
                {
                    var webPerfilTextos = new WebPerfisTextos { IdPerfil_ = idPerfil, CodIdioma = lang, Descricao = nomPerfil };
                    db.WebPerfisTextos.Add(webPerfilTextos);
                }
            }

        }

         /// <summary>
         /// Replaces all rights of idPerfil with the items flagged HasAcesses in the three lists,
         /// and updates the profile's name. The new rows are only queued, while the existing
         /// warehouse, OT-type and web rows are removed by batch deletes that run at once. The
         /// later SaveChanges therefore inserts the new set into tables already cleared for this
         /// profile.
         /// </summary>
         public static void EditPerfil(int idPerfil, string nomPerfil, IList<AcessoItemModel> checkedItems,
            IList<AcessoItemModel> checkedarmItems, IList<AcessoItemModel> checkedTipOtItems)
        {
            TorneLinContext db = new TorneLinContext();
            EditPerfilDescricao(db, idPerfil, nomPerfil);
            // IdAcesso.Value and IdAutorizacao.Value below throw if a checked web or non-web item
            // lacks that id.
            foreach (var acesso in checkedItems.Where(c => c.IsWeb && c.HasAcesses).ToList())
            {
                var webPerfAcesso = new WebPerfilAcesso { IdPerfil_ = idPerfil, IdAcesso_ = acesso.IdAcesso.Value };
                db.WebPerfilAcesso.Add(webPerfAcesso);
            }
            foreach (var item in checkedItems.Where(c => !c.IsWeb && c.HasAcesses).ToList())
            {
                var acessoPerfAutorizacao = new AcessosPerfilAutorizacao { IdPerfil = idPerfil, IdAutorizacao = item.IdAutorizacao.Value };
                db.AcessosPerfilAutorizacao.Add(acessoPerfAutorizacao);
            }
            foreach (var item in checkedarmItems.Where(c => !c.IsWeb && c.HasAcesses && c.IsArmz).ToList())
            {
                var acessoPerfAutorizacaoArmaz = new AcessosPerfilArmazem { IdPerfil = idPerfil, CodArmaze = item.Codigo };
                db.AcessosPerfilArmazem.Add(acessoPerfAutorizacaoArmaz);
            }

            // OT items count only when flagged IsTipOT and not IsArmz, so an item marked as a
            // warehouse is skipped.
            foreach (var item in checkedTipOtItems.Where(c => !c.IsWeb && c.HasAcesses && !c.IsArmz && c.IsTipOT).ToList())
            {
                var acessoPerfAutorizacaoTipOt = new AcessosPerfilTiposOT { IdPerfil = idPerfil, CodTipClb = item.Codigo };
                db.AcessosPerfilTiposOT.Add(acessoPerfAutorizacaoTipOt);
            }

            // Existing authorisation rows are listed before SaveChanges, so the rows queued above
            // are not in this list. Each listed id is then marked for deletion through a stub
            // entity holding only its key, and SaveChanges removes them while inserting the new
            // ones.
            var removalLis = db.AcessosPerfilAutorizacao.Where(x => x.IdPerfil == idPerfil)
                .Select(x => x.IdPerfilAutorizacao)
                .ToList();

            db.AcessosPerfilArmazem.Where(apa => apa.IdPerfil == idPerfil).Delete();
            db.AcessosPerfilTiposOT.Where(aptipOt => aptipOt.IdPerfil == idPerfil).Delete();

            db.WebPerfilAcesso.Where(wpa => wpa.IdPerfil_ == idPerfil).Delete();

            foreach (var id in removalLis)
            {
                var acesso = new AcessosPerfilAutorizacao { IdPerfilAutorizacao = id };
                db.Entry(acesso).State = EntityState.Deleted;

            }
            db.SaveChanges();

        }

        /// <summary>
        /// Deletes the profile whose NomePerfi is codigoPerfil, together with its texts and rights.
        /// First throws when no profile has that code.
        /// </summary>
        public static void DeletePerfil(string codigoPerfil)
        {
            TorneLinContext db = new TorneLinContext();
            var listIdP = db.WebPerfis.Where(wp => wp.NomePerfi == codigoPerfil).Select(x => x.IdPerfil_).ToList();
            var idPerfil = listIdP.First();
            // While any employee still has this profile, only a DeleteErrorMessage dialog is shown
            // and nothing is deleted.
            if (db.WebFuncionarioPerfil.Where(w => w.IdPerfil_ == idPerfil)
                    .Select(x => x.IdPerfil_).ToList().Count > 0)
            {
                using (var form = new DeleteErrorMessage())
                {
                    form.ShowDialog();
                }
            }
            else
            {
                var wpDelete = new WebPerfis { IdPerfil_ = idPerfil };
                // Dependent rows are batch-deleted at once. The profile row itself is removed
                // afterwards by SaveChanges, through a stub entity carrying only its key.
                db.WebFuncionarioPerfil.Where(w => w.IdPerfil_ == idPerfil).Delete();
                db.WebPerfilAcesso.Where(w => w.IdPerfil_ == idPerfil).Delete();
                db.AcessosPerfilAutorizacao.Where(w => w.IdPerfil == idPerfil).Delete();
                db.AcessosPerfilArmazem.Where(w => w.IdPerfil == idPerfil).Delete();
                db.AcessosPerfilTiposOT.Where(w => w.IdPerfil == idPerfil).Delete();
                db.WebPerfisTextos.Where(w => w.IdPerfil_ == idPerfil).Delete();
                db.Entry(wpDelete).State = EntityState.Deleted;
                db.SaveChanges();
            }
        }


        /// <summary>
        /// Gives selectedUser the profile named selectedPerfil, or no profile when selectedPerfil
        /// is null. It replaces the user's per-user access rows with copies of that profile's
        /// rights and audits the change in access codes.
        /// </summary>
        public static void SaveUserPerfil(string currentUser, string selectedUser, string selectedPerfil)
        {
            TorneLinContext db = new TorneLinContext();
            // The selectedPerfil != null test is part of the query, so a null name yields a null
            // perfilId.
            int? perfilId = db.WebPerfis.Where(x => selectedPerfil != null && x.NomePerfi == selectedPerfil)
                        .Select(p => (int?)p.IdPerfil_)
                        .FirstOrDefault();
            // func is the employee code if that employee exists, else null, and it is the code
            // written into the new rows.
            var func = db.Funcionario.Where(x => x.CodFunCnr == selectedUser).Select(f => f.CodFunCnr).FirstOrDefault();


            //Saber se foi adicionado ou eliminado recursos
            var userAcessosTabtela = db.Acessos.Where(ac => ac.CodUser__ == selectedUser).Select(ac => ac.CodRotAcs);
            
            var currentRoles = db.AcessosPerfilAutorizacao
              .Join(db.AcessosAutorizacaoItem, aut => aut.IdAutorizacao, it => it.IdAutorizacao,
                  (aut, it) => new { aut, it })
              .Where(h => h.aut.IdPerfil == perfilId).Select(h => new { Codigo = h.it.Codigo });

            var currentArmzs = db.AcessosPerfilArmazem.Where(arz => arz.IdPerfil == perfilId).Select(arz => new { arz.CodArmaze});
            var currentTipOT = db.AcessosPerfilTiposOT.Where(ato => ato.IdPerfil == perfilId).Select(ato => new { ato.CodTipClb});

            var currentRolesList = currentRoles.Select(x => x.Codigo).ToList();
            var currentArmzsList = currentArmzs.Select(x => x.CodArmaze).ToList();
            var currentTipOTList = currentTipOT.Select(x => x.CodTipClb).ToList();


            // Auditing runs only when a profile was chosen, and it is saved before the transaction
            // starts.
            if (selectedPerfil != null)
            {
                IElementChangeCollection<string> changes = new CollectionChangeDetector<string>()
                   .GetChanges(userAcessosTabtela.ToList(), currentRolesList);
                RegistarAlteracoesAuditDet(db, changes, selectedUser, currentUser, TipoOpecao.U);
            }

            // Removals and additions run inside one snapshot-isolation transaction so they can be
            // committed or rolled back together.
            using (var transaction = db.Database.BeginTransaction(IsolationLevel.Snapshot))
            {
                try
                {
                    //remover armazens actuais
                    db.AcessosArz.Where(arz => arz.CodUser__ == selectedUser).Delete();
                    //remover tipoOT actuais
                    db.AcessosTiposOT.Where(ato => ato.CodUser__ == selectedUser).Delete();
                    //remover web  actuais
                    db.Acessos.Where(ac => ac.CodUser__ == selectedUser).Delete();
                    
                    //remover associação do perfil
                    db.WebFuncionarioPerfil.Where(wpa => wpa.CodFunCnr == selectedUser).Delete();
                    //se selecionou perfil adiciona web
                    if (perfilId != null)
                    {
                        var wfuncPerfil = new WebFuncionarioPerfil { IdPerfil_ = perfilId.Value, CodFunCnr = func };
                        db.WebFuncionarioPerfil.Add(wfuncPerfil);
                        foreach (var role in currentRolesList)
                        {
                            var acc = new Acessos { CodUser__ = func, CodRotAcs = role };
                            db.Acessos.Add(acc);
                        }
                        foreach (var armz in currentArmzsList)
                        {
                            var arz = new AcessosArz { CodUser__ = func, CodRotAcs = Security.Encriptar(armz)};
                            db.AcessosArz.Add(arz);
                        }
                        foreach (var tipOt in currentTipOTList)
                        {
                            var ato = new AcessosTiposOT { CodUser__ = func, CodTipClb = Security.Encriptar($"{func}{tipOt}") };
                            db.AcessosTiposOT.Add(ato);
                        }
                        db.SaveChanges();
                    }

                    // After the changes, at least one employee must still be linked to profile 1.
                    // If none is, the transaction is not committed and a warning is shown, and
                    // disposing the uncommitted transaction rolls back the work done through it.
                    var existUsermaster = db.WebFuncionarioPerfil.Any(_ => _.IdPerfil_ == 1); //verifica se algum utilizador tem o perfil ADMIN

                    if (existUsermaster)
                        transaction.Commit();
                    else
                    {
                        MessageBox.Show(Resources.Resources.ErrorAdmin, "TorneLin", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
                catch (Exception)
                {
                    // Any exception rolls back the transaction and is rethrown to the caller.
                    transaction.Rollback();
                    throw;
                }
            }

        }

        /// <summary>
        /// Returns true only when the profile with id idPerfil has NomePerfi equal to Consts.Admin.
        /// An unknown id gives false.
        /// </summary>
        public static bool IsPerfilAdmin(int idPerfil)
        {
            var db = new TorneLinContext();
            return db.WebPerfis.Where(p => p.IdPerfil_ == idPerfil).Any(p => p.NomePerfi == Consts.Admin);
        }

        /// <summary>
        /// Writes one audit header recording the operation type, the acting user in CodFunCnr, the
        /// affected user in CodUser, the machine and Windows account names, and the current time.
        /// It saves at once so that UltAptLog, returned to the caller, holds the value stored with
        /// the row.
        /// </summary>
        public static int? RegistarAlteracoesAudit(MwwAcessosEntities db, string currentUser, string codUtl, TipoOpecao tipo)
        {
            var audit = new LogAuditFuncionario
            {
                CodOpecao = tipo.ToString(),
                DscOpecao = "",
                CodFunCnr = currentUser,
                CodUser = codUtl,
                LogPCName = System.Environment.MachineName,
                LogURName = System.Security.Principal.WindowsIdentity.GetCurrent().Name,
                LogData = DateTime.Now,
                LogVersao = 1

            };
            db.LogAuditFuncionario.Add(audit);
            db.SaveChanges();
            return audit.UltAptLog;
        }

        public static void RegistarAlteracoesAuditDet(MwwAcessosEntities db, IElementChangeCollection<string> changes,
          string codUser, string currentUserCod, TipoOpecao tipo)
        {
            var ultAptLog = RegistarAlteracoesAudit(db, currentUserCod, codUser, tipo);
            // Detail rows are written only when the header came back with a UltAptLog.
            if (ultAptLog != null)
            {
                // Writes one detail row per changed code. For an Added code, ValorAnt is empty,
                // ValorNovo holds the code and CodTipTbl is "AI". For a Removed code, ValorAnt
                // holds the code, ValorNovo is empty and CodTipTbl is "AD". Any other state fills
                // the value fields like a removal but gets "AI".
                foreach (var element in changes)
                {
                    db.LogAuditFuncionarioDet.Add(new LogAuditFuncionarioDet
                    {
                        UltAptLog = ultAptLog,
                        CodCampo = "CodAcesso",
                        CodTipReg = "T",
                        CodCampoUser = element.Item,
                        ValorAnt = element.State.ToString() == "Added" ? "" : element.Item,
                        ValorNovo = element.State.ToString() == "Added" ? element.Item : "",
                        CodTipTbl = element.State.ToString() == "Removed" ? "AD" : "AI"
                    });
                    // Each detail row is saved as soon as it is added, so a failure partway leaves
                    // the earlier rows stored.
                    db.SaveChanges();
                }

            }
        }

    }
}
