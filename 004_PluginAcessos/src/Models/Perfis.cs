/*
 * Reads access profiles from the WebPerfis tables, each with a code, a description and a count of
 * linked employees. Every method opens its own new TorneLinContext. Localized descriptions come
 * from a left join to WebPerfisTextos, filtered by the language from LocalizationHelper.getLang(),
 * and fall back to the profile's own description.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using PluginAcessos.DB;
using PluginAcessos.Helpers;

namespace PluginAcessos.Models
{
	class Perfis
	{
		public int Id { get; set; }
		public string Codigo { get; set; }
		public string Descricao { get; set; }
		public int Utilizadores { get; set; }

		/// <summary>
		/// Joins code and description, so "ADM" and "Admin" give "ADM - Admin".
		/// </summary>
		public string CodigoDescricao
		{
			get
			{
				return this.Codigo + " - " + this.Descricao;
			}
		}

		/// <summary>
		/// Ignores the instance's own fields. The group join counts WebFuncionarioPerfil rows for
		/// each profile, so a profile with no employees gets 0.
		/// </summary>
		public List<Perfis> GetList()
		{
			string lang = LocalizationHelper.getLang();
			TorneLinContext db = new TorneLinContext();
			return (from u in db.WebPerfis
					from wap in db.WebPerfisTextos
						.Where(wap => wap.IdPerfil_ == u.IdPerfil_ && wap.CodIdioma == lang)
						.DefaultIfEmpty()
					join wfp in db.WebFuncionarioPerfil on u.IdPerfil_ equals wfp.IdPerfil_ into wfpGroup
					select new Perfis
					{
						Id = u.IdPerfil_,
						Codigo = u.NomePerfi,
						Descricao = wap.Descricao ?? u.Descricao,
						Utilizadores = wfpGroup.Count()
					}).ToList();
		}

		/// <summary>
		/// Returns null when no profile has this name, and the first match when several do.
		/// </summary>
		public static int? GetIdOrDefaultFromNome(string code)
		{
			TorneLinContext db = new TorneLinContext();
			return db.WebPerfis.FirstOrDefault(lt => lt.NomePerfi == code)?.IdPerfil_;
		}

		public static (string, string) GetNomeFromId(int profileId)
		{
			TorneLinContext db = new TorneLinContext();
			string lang = LocalizationHelper.getLang();
			// The left join to the text table falls back to the base description when no text
			// exists in the current language. If no profile has this id, perfil is null and reading it
			// throws.
			var perfil = (from pf in db.WebPerfis
					from pft in db.WebPerfisTextos
						.Where(pft => pft.IdPerfil_ == pf.IdPerfil_ && pft.CodIdioma == lang)
						.DefaultIfEmpty()
					where pf.IdPerfil_ == profileId
					select new
					{
						NomePerfi = pf.NomePerfi,
						desc = pft.Descricao ?? pf.Descricao
					}).FirstOrDefault();
			return (perfil.NomePerfi, perfil.desc);
		}

		/// <summary>
		/// Returns null when the employee has no profile. The description is the base one, not
		/// localized, and Utilizadores stays 0.
		/// </summary>
		public static Perfis GetFuncionarioPerfil(string selectedUser)
		{
			TorneLinContext db = new TorneLinContext();
			return (from p in db.WebPerfis
					join fp in db.WebFuncionarioPerfil on p.IdPerfil_ equals fp.IdPerfil_
					where fp.CodFunCnr == selectedUser
					select new Perfis
					{
						Id = p.IdPerfil_,
						Codigo = p.NomePerfi,
						Descricao = p.Descricao
					}).FirstOrDefault();
		}
	}
}
