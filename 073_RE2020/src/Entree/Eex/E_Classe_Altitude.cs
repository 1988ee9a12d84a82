namespace RE2020.Entree.Eex
{    
    ///<summary>
    ///E_Classe_Altitude
    ///</summary>
    public enum E_Classe_Altitude
    {
        ///<summary>
        ///Entre 0m et 400m inclus
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Entre 0m et 400m inclus")]
        Entre_0m_et_400m_inclus = 0,
        ///<summary>
        ///Entre 400m et 800m inclus
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Entre 400m et 800m inclus")]
        Entre_400m_et_800m_inclus = 1,
        ///<summary>
        ///Supérieure à 800m
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Supérieure à 800m")]
        Superieure_a_800m = 2,
    }
}
