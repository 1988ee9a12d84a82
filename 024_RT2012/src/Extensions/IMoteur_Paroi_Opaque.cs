/*
 * Opaque wall engine linked to a buffer space through its base interface: it holds NORBEMEX data
 * and settable coefficients, and exposes read-only H_THk, H_THk_ET and two flux values.
 * Initialise, CalculPasDeTemps and Termine share the EventHandler signature, so they can be
 * attached as event handlers.
 */
using System;
using System.Xml.Serialization;
using System.ComponentModel.Composition;

namespace RT2012.Extensions
{
    public interface IMoteur_Paroi_Opaque : RT2012.Extensions.EspaceTampon.IMoteur_Element_Enveloppe_Connecte_EspaceTampon
    {
        NORBEMEX_Data_Paroi_Opaque Data {get;set;}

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

        // Méthodes
        void Initialise(System.Object sender, EventArgs e);

        void CalculPasDeTemps(System.Object sender, EventArgs e);

        void Termine(System.Object sender, EventArgs e);
    }
}
