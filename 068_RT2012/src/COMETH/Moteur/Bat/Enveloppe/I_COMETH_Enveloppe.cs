/*
 * Declares four settable totals for a building envelope: opaque wall area, bay area, heat-losing
 * wall area and MCP area.
 */
namespace COMETH.Moteur.Bat.Enveloppe
{
    public interface I_COMETH_Enveloppe
    {
        double A_totale_paroi_opaque
        {
            get;set;
        }

        double A_totale_baie
        {
            get;set;
        }

        double A_totale_parois_deperditives
        {
            get;set;
        }

        double A_totale_MCP
        {
            get;set;
        }
    }
}
