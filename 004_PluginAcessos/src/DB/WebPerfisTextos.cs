/*
 * Text for one WebPerfis profile in one language; note that this table names its language column
 * CodIdioma, not Idioma.
 */
namespace PluginAcessos.DB
{
    public class WebPerfisTextos
    {
        public int IdPerfTxt { get; set; }
        public int IdPerfil_ { get; set; }
        public string Descricao { get; set; }
        public string CodIdioma { get; set; }

        public virtual WebPerfis WebPerfis { get; set; }
    }
}
