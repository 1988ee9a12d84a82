namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Industrie_8h_18
    ///</summary>
    public enum E_Locaux_Industrie_8h_18
    {
        ///<summary>
        ///Bureau standard
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Bureau standard")]
        Bureau = 0,
        ///<summary>
        ///Circulation ou accueil
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Circulation ou accueil")]
        Circulation_Accueil = 1,
        ///<summary>
        ///Aire de production
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Aire de production")]
        Production = 2,
        ///<summary>
        ///Sanitaires ou Vestiaires
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires ou Vestiaires")]
        Sanitaires_Vestaires = 3,
        ///<summary>
        ///Local de service
        ///<para>Valeur du fichier XML : 4</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("4")]
        [RentaRo.RentaRo_EnumAttribute("Local de service")]
        Service = 4,
        ///<summary>
        ///Douches collectives
        ///<para>Valeur du fichier XML : 5</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("5")]
        [RentaRo.RentaRo_EnumAttribute("Douches collectives")]
        Douches_Collectives = 5,
    }
}
