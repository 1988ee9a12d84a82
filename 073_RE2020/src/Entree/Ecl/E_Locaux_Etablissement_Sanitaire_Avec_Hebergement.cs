namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Etablissement_Sanitaire_Avec_Hebergement
    ///</summary>
    public enum E_Locaux_Etablissement_Sanitaire_Avec_Hebergement
    {
        ///<summary>
        ///Chambre sans cuisine avec salle d'eau
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Chambre sans cuisine avec salle d'eau")]
        Chambre = 0,
        ///<summary>
        ///Circulation ou accueil
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Circulation ou accueil")]
        Circulation_Accueil = 1,
        ///<summary>
        ///Douches collectives
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Douches collectives")]
        Douches_Collectives = 2,
        ///<summary>
        ///Sanitaires collectifs
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs = 3,
        ///<summary>
        ///Local de bureau
        ///<para>Valeur du fichier XML : 4</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("4")]
        [RentaRo.RentaRo_EnumAttribute("Local de bureau")]
        Bureau = 4,
    }
}
