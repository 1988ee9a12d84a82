/*
 * Describes a Source_Amont unit tied to an EspaceTampon element. It carries its
 * NORBEMEX_Data_Source_Amont, the IMoteur_Generateur_Thermodynamique list linked to it and an
 * IMoteur_Ventilation_Mecanique link, and it exposes read-only temperatures and Pvent and Ppompes
 * values. Run_Temp_Amont and Run_Conso_Aux return nothing, so their results surface through the
 * properties.
 */
using RE2020.Extensions.Enums;
using RE2020.Extensions.EspaceTampon;
using RE2020.Extensions.PlugOut;
using System.Collections.Generic;
using System;

namespace RE2020.Extensions
{

    public interface IMoteur_Source_Amont : IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        NORBEMEX_Data_Source_Amont Data { get; set; }
        List<IMoteur_Generateur_Thermodynamique> Generateurs_Thermodynamiques_connectes { get; set; }
        IMoteur_Ventilation_Mecanique VMC_DF_SF_Extraction { get; set; }

        int Index { get; }

        /// <summary>
        /// The D_Calcul_Puissance_Fournie_Maximale member has no setter, so callers can use the
        /// instance it returns but cannot replace it through this contract.
        /// </summary>
        D_Calcul_Puissance_Fournie_Maximale Calcul_Puissance_Fournie_Maximale { get; }

        double Theta_Amont_Gnr { get; }
        double Theta_be { get; }

        int Id_Et { get; }

        int Id_DF_SF_Extraction { get; }

        /// <summary>
        /// Id_Fl_Amont is an int here, whereas IRT_Data_Source_Amont exposes it as RT_Type_Fluide.
        /// </summary>
        int Id_Fl_Amont { get; }

        RT_Source_Amont_Eau Idamont_Eau_Type { get; }
        RT_Types_Source_Amont_Air Idamont_Air_Type { get; }
        // Output

        double Theta_ET { get; set; }

        double Pvent_Gaine { get; }
        double Qv_nom_tour { get; }
        double Theta_Es_Tour_Consigne { get; }
        double Pvent_Tour { get; }
        double Ppompes_Tour { get; }

        void Run_Temp_Amont();

        /// <summary>
        /// Takes three ints and the list passed as aGenerateur_en_froid, and returns nothing.
        /// </summary>
        void Run_Conso_Aux(int aAut_gen_ch, int aAut_gen_fr, int aId_encl_e, List<IMoteur_Generateur> aGenerateur_en_froid);
    }
}
