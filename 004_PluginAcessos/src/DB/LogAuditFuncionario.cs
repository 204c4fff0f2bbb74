/*
 * Header row for the LogAuditFuncionario set; LogAuditFuncionarioDet rows point back to it through
 * their UltAptLog value.
 */
using System;

namespace PluginAcessos.DB
{
    public class LogAuditFuncionario
    {
        public int UltAptLog { get; set; }
        public string CodOpecao { get; set; }
        public string DscOpecao { get; set; }
        public string CodUser { get; set; }
        public string CodFunCnr { get; set; }
        public string LogPCName { get; set; }
        public string LogURName { get; set; }
        /// <summary>
        /// LogData and LogVersao are both nullable, so a header row may carry neither value.
        /// </summary>
        public DateTime? LogData { get; set; }
        public int? LogVersao { get; set; }
        public string ObsOpecao { get; set; }
    }
}
