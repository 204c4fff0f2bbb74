/*
 * Armazem row holding the CodArmaze code, its description, CodMoeda_ and a nullable FlgActivo
 * flag, where null is neither true nor false.
 */
using System;

namespace PluginAcessos.DB
{
    public class Armazem
    {
        public string CodArmaze { get; set; }
        public string DscArmaze { get; set; }
        public string CodMoeda_ { get; set; }
        public Nullable<bool> FlgActivo { get; set; }
    }
}
