// Stand-in for the Crystal Reports runtime (CrystalDecisions.Shared): the sort direction of a report's sort field.
// Written from its callers (ObsaRen Functions.OrdemImp.Ordem; Mww5G's list sorting and report dialogs).
namespace CrystalDecisions.Shared
{
    public enum SortDirection
    {
        AscendingOrder,
        DescendingOrder
    }
}
