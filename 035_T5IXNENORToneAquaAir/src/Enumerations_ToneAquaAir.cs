using System.Xml.Serialization;

namespace T5_IXNENOR_ToneAquaAir
{
    /// <summary>
    /// Codes of Statut_Donnee_Fr read by the cooling generator: 1 the performance matrices are
    /// given (certified or measured), 2 only the pivot values are.
    /// </summary>
    public enum E_Spec_Tech
    {
        [XmlEnum("1")]
        Matrice_Performances = 1,
        [XmlEnum("2")]
        Seule_La_Valeur_Pivot = 2,
    }

    /// <summary>
    /// Code of Statut_Val_Pivot_Fr under which the declared pivot EER of the heat pump is taken (1);
    /// otherwise the conventional value is used.
    /// </summary>
    public enum E_Prise_en_Compte
    {
        [XmlEnum("1")]
        PAC = 1,
    }
}
