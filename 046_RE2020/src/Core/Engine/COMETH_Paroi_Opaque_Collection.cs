/*
 * Sums per-wall quantities over the collection's opaque walls; every method returns 0 when the
 * collection is empty. The surface totals group walls by tilt Data.Beta: 60 to 90 inclusive is
 * vertical, below 60 is horizontal facing up, above 90 faces down. The bands do not overlap, so a
 * wall whose Beta is 60 or 90 is counted only as vertical. The flux and H_THk totals read the
 * values each wall last computed in its hourly step.
 */
namespace RE2020.Core.Engine
{
    class COMETH_Paroi_Opaque_Collection : COMETH_Collection_Base<IMoteur_Paroi_Opaque>
    {
        public double Calcul_Total_H_THk()
        {
            double a = 0;
            foreach (IMoteur_Paroi_Opaque p in this)
                a += p.H_THk;
            return a;
        }
        public double Calcul_Total_Surface_Parois_Vertical()
        {
            double a = 0;
            foreach (IMoteur_Paroi_Opaque p in this)
            {
                // Example: Beta 60 and Beta 90 both count here; Beta 59.9 counts as horizontal and
                // Beta 90.1 counts as facing down.
                if (60 <= p.Data.Beta && p.Data.Beta <= 90)
                    a += p.Data.Ak;
            }
            return a;
        }
        public double Calcul_Total_Surface_Parois_Horizontal()
        {
            double a = 0;
            foreach (IMoteur_Paroi_Opaque p in this)
            {
                if (p.Data.Beta < 60)
                    a += p.Data.Ak;
            }
            return a;
        }
        public double Calcul_Total_Surface_Parois_Horizontal_Vers_Bas()
        {
            double a = 0;
            foreach (IMoteur_Paroi_Opaque p in this)
            {
                if (p.Data.Beta > 90)
                    a += p.Data.Ak;
            }
            return a;
        }
        public double Calcul_Flux_sh_s_Total()
        {
            double a = 0;
            foreach (IMoteur_Paroi_Opaque p in this)
                a += p.Flux_sh_s;
            return a;
        }
        public double Calcul_Flux_sh_vc_Total()
        {
            double a = 0;
            foreach (IMoteur_Paroi_Opaque p in this)
                a += p.Flux_sh_vc;
            return a;
        }
        public double Calcul_Total_Surface_Parois()
        {
            double a = 0;
            foreach (IMoteur_Paroi_Opaque p in this)
                a += p.Data.Ak;
            return a;
        }
    }
}
