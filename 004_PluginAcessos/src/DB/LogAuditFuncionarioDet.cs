/*
 * Detail row that stores a before-and-after pair, ValorAnt and ValorNovo, as strings and is tied
 * to one LogAuditFuncionario header by the nullable UltAptLog.
 */
namespace PluginAcessos.DB
{
    public class LogAuditFuncionarioDet
    {
        public int UltAptLogReg { get; set; }
        public int? UltAptLog { get; set; }
        public string CodTipTbl { get; set; }
        public string CodCampoUser { get; set; }
        public string CodCampo { get; set; }
        public string CodTipReg { get; set; }
        public string ValorAnt { get; set; }
        public string ValorNovo { get; set; }
    }
}
