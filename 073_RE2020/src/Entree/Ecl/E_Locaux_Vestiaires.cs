namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Vestiaires
    ///</summary>
    public enum E_Locaux_Vestiaires
    {
        ///<summary>
        ///Douches collectives
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Douches collectives")]
        Douches_Collectives = 0,
        ///<summary>
        ///Sanitaires_Vestiaires
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires_Vestiaires")]
        Sanitaires_Vestiaires = 1,
        ///<summary>
        ///Circulation Accueil
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Circulation Accueil")]
        Circulation_Accueil = 2,
    }
}
