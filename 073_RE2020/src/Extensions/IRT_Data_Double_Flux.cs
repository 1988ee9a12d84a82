/*
 * Read-only data contract that combines IRT_Data_Ventil_Meca_Partie_I and
 * IRT_Data_Ventilation_Mecanique and adds Epsilon, ByPass values, Pvent values, Rafnoc parameters
 * and Echangeur types. It also defines the RT_Certificat_Efficacite_Echangeur enum used by
 * Certificat_Efficacite_Echangeur.
 */
using RentaRo;
using System.Runtime.Serialization;
using System.Xml.Serialization;

namespace RE2020.Extensions
{
    public interface IRT_Data_Double_Flux : IRT_Data_Ventil_Meca_Partie_I, IRT_Data_Ventilation_Mecanique
    {
        int Id_Et { get; }

        /// <summary>
        /// Is_Raf_noc is typed RT_Type_Rafnoc here, whereas NORBEMEX_Data_Ventilation_Mecanique
        /// holds a settable int Is_Rafnoc.
        /// </summary>
        RT_Type_Rafnoc Is_Raf_noc { get; } 

        double Epsilon { get; }

        RT_Oui_Non Is_ByPass { get; }
        double T_ext_bp_hiver { get; }
        double T_int_bp_hiver { get; }
        double T_ext_bp_ete { get; }
        double T_int_bp_ete { get; }
        double UA { get; }

        /// <summary>
        /// The Pvent members come in base/pointe pairs and occ/inocc pairs, each for both souf and
        /// rep.
        /// </summary>
        double Pvent_base_souf { get; }

        double Pvent_pointe_souf { get; }

        double Pvent_base_rep { get; }

        double Pvent_pointe_rep { get; }

        double Pvent_souf_occ { get; }

        double Pvent_souf_inocc { get; }

        double Pvent_rep_occ { get; }

        double Pvent_rep_inocc { get; }

        /// <summary>
        /// The arrays have no setter, but their elements can still be written by any code holding
        /// the reference.
        /// </summary>
        double[] Param_Rafnoc_MiSaison { get; }

        double[] Param_Rafnoc_Ete { get; }

        double Pvent_rafnoc_rep { get; }

        double Pvent_rafnoc_souf {  get; }

        RT_Type_Echangeur_Ventilation Type_Echangeur { get; }

        RT_Type_Echangeur_Detaille Type_Echangeur_Detaille { get; }

        RT_Certificat_Efficacite_Echangeur Certificat_Efficacite_Echangeur { get; }
        
    }

    /// <summary>
    /// The XmlEnum name of each member equals its numeric value, so XML holds 0, 1 or 2.
    /// Renumbering a member or renaming its XmlEnum changes which member existing XML text maps to,
    /// and RentaRo_Enum attaches the label text.
    /// </summary>
    [DataContract]
    public enum RT_Certificat_Efficacite_Echangeur
    {
        [XmlEnum(Name = "0"), RentaRo_Enum("Efficacité de l'échangeur declarée par le fabricant")]
        Efficacite_Echangeur_Declaree = 0,

        [XmlEnum(Name = "1"), RentaRo_Enum("Efficacité de l'échangeur justifiée par un essai effectué par un laboratoire indépendant et accrédité sur la base d’une norme ou d’un projet de norme européenne ou ISO")]
        Efficacite_Echangeur_Justifiee = 1,

        [XmlEnum(Name = "2"), RentaRo_Enum("Efficacité de l'échangeur issue d'une certification")]
        Efficacite_Echangeur_Certifiee = 2,
    }
}
