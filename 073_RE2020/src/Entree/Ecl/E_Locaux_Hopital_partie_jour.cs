namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Hopital_partie_jour
    ///</summary>
    public enum E_Locaux_Hopital_partie_jour
    {
        ///<summary>
        ///Aire de production
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Aire de production")]
        Aire_De_Production = 0,
        ///<summary>
        ///Sanitaires collectifs
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs = 1,
        ///<summary>
        ///Circulation ou accueil
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Circulation ou accueil")]
        Circulation_Accueil = 2,
        ///<summary>
        ///Douches collectives
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Douches collectives")]
        Douches_Collectives = 3,
        ///<summary>
        ///Salle d'attente, d'urgence ou de consultation
        ///<para>Valeur du fichier XML : 4</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("4")]
        [RentaRo.RentaRo_EnumAttribute("Salle d'attente, d'urgence ou de consultation")]
        Salle_Attente_Urgence_Consultation = 4,
        ///<summary>
        ///Local de bureau
        ///<para>Valeur du fichier XML : 5</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("5")]
        [RentaRo.RentaRo_EnumAttribute("Local de bureau")]
        Bureau = 5,
        ///<summary>
        ///Salle de réunion
        ///<para>Valeur du fichier XML : 6</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("6")]
        [RentaRo.RentaRo_EnumAttribute("Salle de réunion")]
        Reunion = 6,
    }
}
