namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Universite
    ///</summary>
    public enum E_Locaux_Universite
    {
        ///<summary>
        ///Bureau standard
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Bureau standard")]
        Bureau_Standard = 0,
        ///<summary>
        ///Accès, hall d'entrée ou circulation
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Accès, hall d'entrée ou circulation")]
        Acces_Hall_Circulation = 1,
        ///<summary>
        ///Salle de classe
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Salle de classe")]
        Salle_De_Classe = 2,
        ///<summary>
        ///Centre de documentation
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Centre de documentation")]
        Centre_Documentation = 3,
        ///<summary>
        ///Amphithéatre, salle de conférence
        ///<para>Valeur du fichier XML : 4</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("4")]
        [RentaRo.RentaRo_EnumAttribute("Amphithéatre, salle de conférence")]
        Amphi_Conference_Amphitheatre = 4,
        ///<summary>
        ///Salle d'enseignement informatique
        ///<para>Valeur du fichier XML : 5</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("5")]
        [RentaRo.RentaRo_EnumAttribute("Salle d'enseignement informatique")]
        Salle_Enseignement_Informatique = 5,
        ///<summary>
        ///Salle de réunion
        ///<para>Valeur du fichier XML : 6</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("6")]
        [RentaRo.RentaRo_EnumAttribute("Salle de réunion")]
        Salle_De_Reunion = 6,
        ///<summary>
        ///Sanitaires collectifs
        ///<para>Valeur du fichier XML : 7</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("7")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs = 7,
        ///<summary>
        ///Locaux de services
        ///<para>Valeur du fichier XML : 8</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("8")]
        [RentaRo.RentaRo_EnumAttribute("Locaux de services")]
        Service = 8,
    }
}
