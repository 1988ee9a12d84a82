using System.Collections.Generic;

namespace RE2020
{
    /// <summary>
    /// Objet de gestion des caracteristiques de regulation du bloc 
    /// </summary>
    public interface IMoteur_Gestion_Regulation_Groupe
    {
        /// <summary>
        /// Type_2nd, Q2nd_Resid and Qnom are settable inputs. The remaining members are read-only
        /// results of the group regulation.
        /// </summary>
        RT_Type_2nd Type_2nd { get; set; }
        double Q2nd_Resid { get; set; }
        double Qnom { get; set; }
        double Mod_pertes { get; }
        double Qeff { get; }
        bool Irelance { get; }
        double Theta_Depart_2nd { get; }
        double Theta_Retour_2nd { get; }
        /// <summary>
        /// Integer, unlike the double-valued quantities around it.
        /// </summary>
        int Delta_Fonc { get; }
    }

    /// <summary>
    /// Objet de gestion des caracteristiques de regulation du bloc 
    /// </summary>
    public interface IMoteur_Gestion_Regulation_Groupe_Chaud : IMoteur_Gestion_Regulation_Groupe
    {
        /// <summary>
        /// Integer flag, while IMoteur_Groupe exposes similar authorisations as bool.
        /// </summary>
        int Aut_Ch_Eff { get; }
    }

    /// <summary>
    /// Objet de gestion des caracteristiques de regulation du bloc (froid)
    /// </summary>
    public interface IMoteur_Gestion_Regulation_Groupe_Froid : IMoteur_Gestion_Regulation_Groupe
    {
    }

    /// <summary>
    /// Objet de gestion des caracteristiques de regulation du bloc 
    /// </summary>
    public interface IMoteur_Gestion_Regulation_Intergroupe
    {
        /// <summary>
        /// Demande des émetteurs directs
        /// </summary>
        double Sum_Agr_Prim { get; set; }
        /// <summary>
        /// Demande des émetteurs Indirects
        /// </summary>
        double Adess { get; set; }
        /// <summary>
        /// Ratio de la surface du groupe consideré sur la surface totale
        /// </summary>
        Dictionary<int, double> Rat_Surf_Gr { get; set; }
        /// <summary>
        /// Ratio de la surface desservie du groupe consideré sur la surface desservie totale
        /// </summary>
        Dictionary<int, double> Rat_Surf_Dess_Gr { get; set; }
        /// <summary>
        /// Ratio des besoins totaux d'un groupe sur les besoins totaux
        /// </summary>
        Dictionary<int, double> Rat_Bes_Gr { get; set; }
        /// <summary>
        /// demande necessaire pour la distri intergroupe (somme des émetteurs et demandes des groupes)
        /// </summary>
        double Phi_ds_req { get; set; }
        /// <summary>
        /// Demande residuelle des groupes distribués en intergroupe
        /// </summary>
        double Qresid { get; set; }
        /// <summary>
        /// Besoin total necessaire de la distri intergroupe (Requete emetteur + Qresid)
        /// </summary>
        double Qtot_Req { get; set; }
        /// <summary>
        /// Puissance nominale de la distri intergroupe
        /// Def en deux part dans GUI pour tenir compte des Fl_PCAD
        /// </summary>
        double Qnom { get; set; }
        /// <summary>
        /// Soft Temp de depart
        /// Def en deux part dans GUI pour tenir compte des Fl_PCAD
        /// </summary>
        double Theta_Depart { get; set; }
        /// <summary>
        /// Soft
        /// Def en deux part dans GUI pour tenir compte des Fl_PCAD
        /// </summary>
        double Mod_pertes { get; set; }
        /// <summary>
        /// Def en deux part dans GUI pour tenir compte des Fl_PCAD
        /// </summary>
        int Delta_Fonc { get; set; }
        /// <summary>
        /// Read-only, unlike the other members of this interface, which are all settable.
        /// </summary>
        double Theta_air_aval_eq { get; }
        /// <summary>
        /// Single entry point on this interface. Everything else is state that callers set or read.
        /// </summary>
        void Init();
    }

    /// <summary>
    /// Objet de gestion des caracteristiques de regulation du bloc 
    /// </summary>
    public interface IMoteur_Gestion_Regulation_Intergroupe_Chaud : IMoteur_Gestion_Regulation_Intergroupe
    {
        /// <summary>
        /// Ecart max pour la temperature de chauffage
        /// </summary>
        double Theta_Max_Ch { get; set; }
        /// <summary>
        /// Def pour calcul pertes d
        /// </summary>
        IMoteur_Distribution_Groupe_Chaud_Collection Dist_Second_Chaud_Collection { get; set; }
        /// <summary>
        /// Get-only, while Theta_Max_Ch and the distribution collection are settable.
        /// </summary>
        RT_Type_2nd Type_Prim { get; }
    }

    /// <summary>
    /// Pour effectuer la regulation thermostatique Ballon .
    /// </summary>
    public interface IMoteur_Gestion_Regulation_Thermostat_Ballon
    {
        /// <summary>
        /// Settable, so the regulation data can be reassigned after the object is built.
        /// </summary>
        NORBEMEX_Data_Gestion_Regulation_Thermostat_Ballon Data { get; set; }
        /// <summary>
        /// calcul de f_p , et correction heure en cours
        /// </summary>
        /// <returns></returns>
        int Calcul_de_f_p();
        /// <summary>
        /// Nine value arguments plus four parallel arrays. Callers must pass arrays long enough for
        /// every zone index used, including zone and z_reg, or indexing throws.
        /// </summary>
        bool Zone_Recoit_Chaleur(int zone, bool IsBase, double theta_c, double Rho_Cp_Eau, double vp_tot, int z_reg, double delta_theta, double[] theta_z_prec, double[] theta_z_prec_h_2, double[] v_z, double[] p_e_z);
    }

    /// <summary>
    /// Constructeurs spécifiques pour les extensions PER2020
    /// </summary>
    public interface IMoteur_Gestion_Regulation_Thermostat_Ballon_Metadata
    {
        /// <summary>
        /// Only a read-only type-name string is exposed.
        /// </summary>
        string DataType { get; }
    }
}
