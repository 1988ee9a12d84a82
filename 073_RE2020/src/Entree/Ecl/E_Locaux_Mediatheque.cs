namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Mediatheque
    ///</summary>
    public enum E_Locaux_Mediatheque
    {
        ///<summary>
        ///Circulation ou accueil
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Circulation ou accueil")]
        Circulation_Accueil = 0,
        ///<summary>
        ///Bureau standard
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Bureau standard")]
        Bureau_Standard = 1,
        ///<summary>
        ///Sanitaires collectifs
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs = 2,
        ///<summary>
        ///Locaux services
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Locaux services")]
        Service = 3,
        ///<summary>
        ///Salle de réunion
        ///<para>Valeur du fichier XML : 4</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("4")]
        [RentaRo.RentaRo_EnumAttribute("Salle de réunion")]
        Salle_De_Reunion = 4,
        ///<summary>
        ///Centre de documentation
        ///<para>Valeur du fichier XML : 5</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("5")]
        [RentaRo.RentaRo_EnumAttribute("Centre de documentation")]
        Centre_Documentation = 5,
        ///<summary>
        ///Salle multi-fonctions
        ///<para>Valeur du fichier XML : 6</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("6")]
        [RentaRo.RentaRo_EnumAttribute("Salle multi-fonctions")]
        Salle_Multi_Fonctions = 6,
    }
}
