namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Residence_Medicalisee
    ///</summary>
    public enum E_Locaux_Residence_Medicalisee
    {
        ///<summary>
        ///Bureau standard
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Bureau standard")]
        Bureau_Standard = 0,
        ///<summary>
        ///Circulation ou accueil
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Circulation ou accueil")]
        Circulation_Accueil = 1,
        ///<summary>
        ///Chambre
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Chambre")]
        Chambre = 2,
        ///<summary>
        ///Sanitaires collectifs
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs = 3,
        ///<summary>
        ///Locaux services
        ///<para>Valeur du fichier XML : 4</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("4")]
        [RentaRo.RentaRo_EnumAttribute("Locaux services")]
        Service = 4,
        ///<summary>
        ///Salle commune
        ///<para>Valeur du fichier XML : 5</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("5")]
        [RentaRo.RentaRo_EnumAttribute("Salle commune")]
        Salle_Commune = 5,
    }
}
