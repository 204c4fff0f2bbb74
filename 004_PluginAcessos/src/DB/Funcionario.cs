/*
 * Flat row for the Funcionario set, with one property per column and no navigation properties.
 * Related profile, access and type rows must therefore be found by matching values such as
 * CodFunCnr, CodUser__ and CodTipClb. Many columns are Nullable value types, where null means the
 * database held no value, which is distinct from false or zero. The class is partial, so other
 * members can be added in a separate file.
 */
using System;

namespace PluginAcessos.DB
{
    public partial class Funcionario
    {
        public string CodDepto_ { get; set; }
        public string CodEspCld { get; set; }
        /// <summary>
        /// Holds the same value as CodFunCnr in WebFuncionarioPerfil and LogAuditFuncionario;
        /// AdminHelper copies the profile-link value into the CodUser__ column of access rows.
        /// </summary>
        public string CodFunCnr { get; set; }
        public string NomFunCnr { get; set; }
        public string MoradaFcn { get; set; }
        public string CodPstFcn { get; set; }
        public string LclFunCnr { get; set; }
        public string PasFunCnr { get; set; }
        public string BidFunCnr { get; set; }
        public string CcdFunCnr { get; set; }
        public string CtrFunCnr { get; set; }
        public string NisFunCnr { get; set; }
        public Nullable<short> NivFunCnr { get; set; }
        public Nullable<System.DateTime> DatNascim { get; set; }
        public Nullable<System.DateTime> DatAdmiss { get; set; }
        public string TelFunCnr { get; set; }
        public string TlmFunCnr { get; set; }
        public string FotFunCnr { get; set; }
        public string CodUser__ { get; set; }
        /// <summary>
        /// These eight properties are strings that come in pairs, so any numeric check or
        /// comparison must parse them first.
        /// </summary>
        public string HorEntFun { get; set; }
        public string MinEntFun { get; set; }
        public string HorFimFun { get; set; }
        public string MinFimFun { get; set; }
        public string HorEntAlm { get; set; }
        public string MinEntAlm { get; set; }
        public string HorFimAlm { get; set; }
        public string MinFimAlm { get; set; }
        public Nullable<double> CstEspCld { get; set; }
        public string CodConta_ { get; set; }
        public string Email_Fun { get; set; }
        public string SnhUser__ { get; set; }
        /// <summary>
        /// Op1SnhUsr to Op4SnhUsr, together with Op5SnhUsr further down, are separate nullable
        /// flags, each of which can be true, false or unset.
        /// </summary>
        public Nullable<bool> Op1SnhUsr { get; set; }
        public Nullable<bool> Op2SnhUsr { get; set; }
        public Nullable<bool> Op3SnhUsr { get; set; }
        public Nullable<bool> Op4SnhUsr { get; set; }
        public Nullable<System.DateTime> SnhUserDD { get; set; }
        public Nullable<double> PrfFunCnr { get; set; }
        public string FlgTipEnt { get; set; }
        public string CodCenCst { get; set; }
        public string CodCliNte { get; set; }
        public Nullable<short> NroEntAss { get; set; }
        public Nullable<short> NroSisAss { get; set; }
        public Nullable<bool> FlgEntUpd { get; set; }
        public Nullable<bool> FlgRegHH_ { get; set; }
        public Nullable<bool> Op5SnhUsr { get; set; }
        public Nullable<short> NroSnhUsr { get; set; }
        /// <summary>
        /// Matches the CodTipClb code column of TiposOT and AcessosPerfilTiposOT.
        /// </summary>
        public string CodTipClb { get; set; }
        public Nullable<bool> FlgCenCst { get; set; }
        public string CodGastos { get; set; }
        public string NamActDir { get; set; }
        public Nullable<System.DateTime> DatDemiss { get; set; }
        public Nullable<bool> FlgIsnHor { get; set; }
        public Nullable<System.DateTime> TmpFunCnr { get; set; }
        public Nullable<double> NumHorAct { get; set; }
        public Nullable<double> NumHorPrv { get; set; }
        public string ObsFunCnr { get; set; }
        public string MsgFunCnr { get; set; }
        public Nullable<double> PrcEspCld { get; set; }
        public string CodMwwWeb { get; set; }
        public Nullable<short> NroMwwWeb { get; set; }
        public string CodHorTrb { get; set; }
        /// <summary>
        /// DshGrf01 to DshGrf06 and DshTbl01 to DshTbl03 are nine independent nullable columns, not
        /// one combined value, so each must be read and set on its own.
        /// </summary>
        public Nullable<bool> DshGrf01 { get; set; }
        public Nullable<bool> DshGrf02 { get; set; }
        public Nullable<bool> DshGrf03 { get; set; }
        public Nullable<bool> DshGrf04 { get; set; }
        public Nullable<bool> DshGrf05 { get; set; }
        public Nullable<bool> DshGrf06 { get; set; }
        public Nullable<bool> DshTbl01 { get; set; }
        public Nullable<bool> DshTbl02 { get; set; }
        public Nullable<bool> DshTbl03 { get; set; }
        public string DshArmaze { get; set; }
        public Nullable<bool> FlgManute { get; set; }
    }
}
