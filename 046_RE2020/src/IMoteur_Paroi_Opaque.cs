using System;


namespace RE2020
{
    /// <summary>
    /// Derives from the buffer-space envelope contract, so an opaque wall can also be connected to
    /// a buffer space.
    /// </summary>
    public interface IMoteur_Paroi_Opaque: IMoteur_Element_Enveloppe_Connecte_EspaceTampon
    {
        NORBEMEX_Data_Paroi_Opaque Data { get; set; }
        int Id_Et { get; }

        double Drp { get; set; }
        double Dfp { get; set; }
        double Rrp { get; set; }
        double Qer { get; set; }
        /// <summary>
        /// Writable so that the mask calculation can store its result on the wall.
        /// </summary>
        double FfDir { get; set; }//Hack pour faire avec les masques de calcul d'ensoleillement qui construisaient des masque en fonction du type d'objet ?
        int Id_Ori { get; set; } //Hack pour faire avec les masques de calcul d'ensoleillement qui construisaient des masque en fonction du type d'objet ?
        double H_THk { get; }
        double H_THk_ET { get; }
        double Flux_sh_s { get; }
        double Flux_sh_vc { get; }

        /// <summary>
        /// Event-handler signatures, so these can be subscribed directly to EventHandler events.
        /// This differs from the parameterless IMoteur_Extension.Initialise.
        /// </summary>
        void Initialise(object sender, EventArgs e);
        void CalculPasDeTemps(object sender, EventArgs e);
        void Termine(object sender, EventArgs e);
    }

    /// <summary>
    /// Constructeurs spécifiques pour les extensions PER2020
    /// </summary>
    public interface IMoteur_Paroi_Opaque_Metadata
    {
        /// <summary>
        /// Only a read-only type-name string is exposed.
        /// </summary>
        string DataType { get; }
    }
}
