/*
 * Extends IMoteur_Element_Enveloppe_Connecte_EspaceTampon with a settable
 * NORBEMEX_Data_Paroi_Opaque, settable inputs and read-only H_THk and Flux results. Initialise,
 * CalculPasDeTemps and Termine all take (object, EventArgs), so each can be subscribed as an
 * EventHandler.
 */
using RE2020.Extensions.EspaceTampon;
using System;

namespace RE2020.Extensions
{
    public interface IMoteur_Paroi_Opaque : IMoteur_Element_Enveloppe_Connecte_EspaceTampon
    {
        NORBEMEX_Data_Paroi_Opaque Data { get; set; }

        double Drp { get; set; }

        double Dfp { get; set; }

        double Rrp { get; set; }

        double Qer { get; set; }

        double FfDir { get; set; }

        int Id_Ori { get; set; }

        double H_THk { get; }
        double H_THk_ET { get; }

        double Flux_sh_s { get; }
        double Flux_sh_vc { get; }

        void Initialise(object sender, EventArgs e);

        void CalculPasDeTemps(object sender, EventArgs e);

        void Termine(object sender, EventArgs e);
    }
}
