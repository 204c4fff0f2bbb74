/*
 * Link row joining one WebPerfis profile, by IdPerfil, to one CodArmaze value.
 */
namespace PluginAcessos.DB
{
    public class AcessosPerfilArmazem
    {
        public int IdPerfArm { get; set; }
        public int IdPerfil { get; set; }
        public string CodArmaze { get; set; }
    
        public virtual WebPerfis WebPerfis { get; set; }
    }
}
