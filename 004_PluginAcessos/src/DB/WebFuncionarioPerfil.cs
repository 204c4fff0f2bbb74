/*
 * Link row assigning one employee code, CodFunCnr, to one WebPerfis profile by IdPerfil_.
 */
namespace PluginAcessos.DB
{ 
    public class WebFuncionarioPerfil
    {
        public int IdFuncPrf { get; set; }
        public string CodFunCnr { get; set; }
        public int IdPerfil_ { get; set; }
    
        public virtual WebPerfis WebPerfis { get; set; }
    }
}
