namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Hebergement_Residence_Etudiante
    ///</summary>
    public enum E_Locaux_Hebergement_Residence_Etudiante
    {
        ///<summary>
        ///Chambre sans cuisine avec salle de bain
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Chambre sans cuisine avec salle de bain")]
        Chambre = 0,
        ///<summary>
        ///Bureau standard
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Bureau standard")]
        Bureau = 1,
        ///<summary>
        ///Circulation Accueil
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Circulation Accueil")]
        Circulation_Accueil = 2,
        ///<summary>
        ///Sanitaires collectifs
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs = 3,
        ///<summary>
        ///Douches collectives
        ///<para>Valeur du fichier XML : 4</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("4")]
        [RentaRo.RentaRo_EnumAttribute("Douches collectives")]
        Douches_Collectives = 4,
    }
}
