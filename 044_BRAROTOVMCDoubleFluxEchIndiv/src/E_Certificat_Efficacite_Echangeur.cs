/*
 * Lists how the exchanger's efficiency was established: declared by the maker, justified by an
 * accredited test, certified, or default. XmlEnum stores the members as "0" to "3", so XML keeps
 * these codes even if members are renamed.
 */
using RentaRo;
using System.Xml.Serialization;

namespace BRAROTO_VMC_Double_Flux_Ech_Indiv
{
    public enum E_Certificat_Efficacite_Echangeur
    {
        [XmlEnumAttribute("0")]
        [RentaRo_Enum("Efficacité de l'échangeur declarée par le fabricant")]
        Efficacite_Echangeur_Declaree,

        [XmlEnumAttribute("1")]
        [RentaRo_Enum("Efficacité de l'échangeur justifiée par un essai effectué par un laboratoire indépendant et accrédité sur la base d’une norme ou d’un projet de norme européenne ou ISO")]
        Efficacite_Echangeur_Justifiee,

        [XmlEnumAttribute("2")]
        [RentaRo_Enum("Efficacité de l'échangeur issue d'une certification")]
        Efficacite_Echangeur_Certifiee,

        [XmlEnumAttribute("3")]
        [RentaRo_Enum("Efficacité de l'échangeur par defaut")]
        Efficacite_Par_Defaut
    }
}
