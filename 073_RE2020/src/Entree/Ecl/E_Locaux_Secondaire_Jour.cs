namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Secondaire_Jour
    ///</summary>
    public enum E_Locaux_Secondaire_Jour
    {
        ///<summary>
        ///Salle de classe
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Salle de classe")]
        Salle_De_Classe = 0,
        ///<summary>
        ///Salle de réunion
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Salle de réunion")]
        Salle_De_Reunion = 1,
        ///<summary>
        ///Salle d'enseignement informatique
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Salle d'enseignement informatique")]
        Salle_Enseignement_Informatique = 2,
        ///<summary>
        ///Salle de conférence ou salle polyvalente
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Salle de conférence ou salle polyvalente")]
        Salle_Conference_Polyvalente = 3,
        ///<summary>
        ///Bureau standard
        ///<para>Valeur du fichier XML : 4</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("4")]
        [RentaRo.RentaRo_EnumAttribute("Bureau standard")]
        Bureau_Standard = 4,
        ///<summary>
        ///Centre de documentation
        ///<para>Valeur du fichier XML : 5</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("5")]
        [RentaRo.RentaRo_EnumAttribute("Centre de documentation")]
        Centre_Documentation = 5,
        ///<summary>
        ///Salle des professeurs
        ///<para>Valeur du fichier XML : 6</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("6")]
        [RentaRo.RentaRo_EnumAttribute("Salle des professeurs")]
        Salle_Des_Prof = 6,
        ///<summary>
        ///Local de circulation ou d'accueil
        ///<para>Valeur du fichier XML : 7</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("7")]
        [RentaRo.RentaRo_EnumAttribute("Local de circulation ou d'accueil")]
        Circulation_Accueil = 7,
        ///<summary>
        ///Sanitaires collectifs
        ///<para>Valeur du fichier XML : 8</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("8")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs = 8,
    }
}
