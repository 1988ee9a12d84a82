namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Hebergement_Occ_Continue
    ///</summary>
    public enum E_Locaux_Hebergement_Occ_Continue
    {
        ///<summary>
        ///Salle de conférence
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Salle de conférence")]
        Salle_De_Conference = 0,
        ///<summary>
        ///Chambre sans cuisine avec salle de bain
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Chambre sans cuisine avec salle de bain")]
        Chambre = 1,
        ///<summary>
        ///Bureau standard
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Bureau standard")]
        Bureau = 2,
        ///<summary>
        ///Circulation Accueil
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Circulation Accueil")]
        Circulation_Accueil = 3,
        ///<summary>
        ///Sanitaires collectifs
        ///<para>Valeur du fichier XML : 4</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("4")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs = 4,
        ///<summary>
        ///Foyer
        ///<para>Valeur du fichier XML : 5</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("5")]
        [RentaRo.RentaRo_EnumAttribute("Foyer")]
        Foyer = 5,
        ///<summary>
        ///Douches collectives
        ///<para>Valeur du fichier XML : 6</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("6")]
        [RentaRo.RentaRo_EnumAttribute("Douches collectives")]
        Douches_Collectives = 6,
    }
}
