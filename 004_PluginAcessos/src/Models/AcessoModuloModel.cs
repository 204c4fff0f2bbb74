using System.Collections.Generic;

namespace PluginAcessos.Models
{
    /// <summary>
    /// One node of the module tree of EditorAcessos: a module (ID, parent pai, Tabela for warehouses and work-order
    /// types) or a web access group (IsWeb, idWeb, ID 0).
    /// </summary>
    class AcessoModuloModel
    {
        public int ID { get; set; }
        public string idWeb { get; set; }
        public string Descr { get; set; }
        public int? pai { get; set; }
        public string Tabela { get; set; }
        public bool IsWeb { get; set; }
        public List<AcessoModuloModel> Filhos { get; set; }
    }
}
