/*
 * Gives every user with the admin profile an access row for a warehouse code or order-type code.
 * Each public method loads the admins through GetAdmins, deletes that admin's matching row and
 * adds a new one, then saves once. This leaves exactly one row per admin and key, even on repeated
 * calls.
 */
using PluginAcessos.DB;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using TorneLin;
using EntityFramework.Extensions;

namespace PluginAcessos.Helpers
{
    public static class AdminHelper
    {
        private static List<DB.WebFuncionarioPerfil> GetAdmins()
        {
            using (var db = new TorneLinContext())
            {
                // Pairs profile assignments with profiles by IdPerfil_, keeping those named
                // Consts.Admin; Distinct drops the repeats that appear when several profile rows
                // match one assignment.
                return db.WebFuncionarioPerfil.SelectMany(wfp => db.WebPerfis.Where(w => w.IdPerfil_ == wfp.IdPerfil_ && w.NomePerfi == Consts.Admin), (wfp, wp) => wfp).Distinct().ToList();
            }
        }

        public static void AdminAcessosArmaz(string codArmazem)
        {
            using (var db = new TorneLinContext())
            {
                var admins = GetAdmins();
                foreach (var admin in admins)
                {
                    var acc = new DB.AcessosArz
                    {
                        CodUser__ = admin.CodFunCnr,
                        CodRotAcs = codArmazem.Encriptar()
                    };
                    // The Delete extension runs its own statement when called, so old rows are
                    // gone before SaveChanges inserts the new one.
                    db.AcessosArz.Where(aa => aa.CodUser__ == acc.CodUser__ && aa.CodRotAcs == acc.CodRotAcs).Delete();
                    db.AcessosArz.Add(acc);
                }
                db.SaveChanges();
            }

        }

        public static void AdminAcessosTipOt(string codTipOt)
        {
            using (var db = new TorneLinContext())
            {
                var admins = GetAdmins();
                foreach (var admin in admins)
                {
                    var ato = new DB.AcessosTiposOT
                    {
                        CodUser__ = admin.CodFunCnr,
                        CodTipClb = (admin.CodFunCnr + codTipOt).Encriptar()
                    };
                    db.AcessosTiposOT.Where(aa => aa.CodUser__ == ato.CodUser__ && aa.CodTipClb == ato.CodTipClb).Delete();
                    db.AcessosTiposOT.Add(ato);
                }
                db.SaveChanges();
            }
        }
    }
}
