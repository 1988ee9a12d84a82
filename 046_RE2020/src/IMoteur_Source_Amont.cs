using System;
using System.Collections.Generic;

namespace RE2020
{
    /// <summary>
    /// An upstream source is also an element that can connect to a buffer space.
    /// </summary>
    public interface IMoteur_Source_Amont : IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        /// <summary>
        /// Pour la recherche de la Fct_ref pour PER2020
        /// </summary>
        RT_Source_Amont_Eau Idamont_Eau_Type { get; }
        RT_Types_Source_Amont_Air Idamont_Air_Type { get;  }
        NORBEMEX_Data_Source_Amont Data { get; set; }
        /// <summary>
        /// Settable list shared between the source and its generators. Replacing it changes which
        /// generators are considered connected.
        /// </summary>
        List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes { get; set; }
        IMoteur_Ventilation_Mecanique VMC_DF_SF_Extraction { get; set; }
        int Index { get; }
        /// <summary>
        /// Pour le lien avec le sol le fonctionnement des capteurs ou les puits dans le calcul ET puits canadien
        /// </summary>
        int Id_Et { get; }
        int Id_DF_SF_Extraction { get; }
        int Id_Fl_Amont { get; }
        /// <summary>
        /// Temperature de l'air amont "connecté" au PAC thermo (sortie Air) sens VPI ou VU (exterieur)
        /// </summary>
        double Theta_ET { get; set; }
        double Pvent_Gaine { get; }
        double Qv_nom_tour { get; }
        double Theta_Es_Tour_Consigne { get; }
        double Pvent_Tour { get; }
        double Ppompes_Tour { get; }

        /// <summary>
        /// Delegate property, read-only. Callers invoke it and cannot replace it.
        /// </summary>
        D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale { get; }

        double Theta_Amont_Gnr { get; }
        double Theta_be { get; }

        void Run_Temp_Amont();
        /// <summary>
        /// Authorisation flags are passed as int here, not bool.
        /// </summary>
        void Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid);

    }

    /// <summary>
    /// Constructeurs spécifiques pour les extensions PER2020
    /// </summary>
    public interface IMoteur_Source_Amont_Extension_Metadata
    {
        string DataType { get; }
    }
}
