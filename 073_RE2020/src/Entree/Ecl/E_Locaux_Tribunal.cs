namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Tribunal
    ///</summary>
    public enum E_Locaux_Tribunal
    {
        ///<summary>
        ///Bureau standard
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Bureau standard")]
        Bureau = 0,
        ///<summary>
        ///Accueil ou salle des pas perdus
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Accueil ou salle des pas perdus")]
        Accueil = 1,
        ///<summary>
        ///Attente gardée
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Attente gardée")]
        Attente_Gardee = 2,
        ///<summary>
        ///Salle d&apos;audience correctonelle
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Salle d'audience correctonelle")]
        Audience_Correctionnelle = 3,
        ///<summary>
        ///Salle d&apos;audience civile
        ///<para>Valeur du fichier XML : 4</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("4")]
        [RentaRo.RentaRo_EnumAttribute("Salle d'audience civile")]
        Audience_Civile = 4,
        ///<summary>
        ///Bibliothèque
        ///<para>Valeur du fichier XML : 5</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("5")]
        [RentaRo.RentaRo_EnumAttribute("Bibliothèque")]
        Bibliotheque = 5,
        ///<summary>
        ///Circulation
        ///<para>Valeur du fichier XML : 6</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("6")]
        [RentaRo.RentaRo_EnumAttribute("Circulation")]
        Circulation = 6,
        ///<summary>
        ///Locaux de service
        ///<para>Valeur du fichier XML : 7</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("7")]
        [RentaRo.RentaRo_EnumAttribute("Locaux de service")]
        Service = 7,
        ///<summary>
        ///Sanitaires ou Vestiaires
        ///<para>Valeur du fichier XML : 8</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("8")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires ou Vestiaires")]
        Sanitaires_Vestaires = 8,
    }
}
