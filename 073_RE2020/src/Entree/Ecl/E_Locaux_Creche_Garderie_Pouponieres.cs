namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Creche_Garderie_Pouponieres
    ///</summary>
    public enum E_Locaux_Creche_Garderie_Pouponieres
    {
        ///<summary>
        ///Salle de jeux (hors restauration et bureau)
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Salle de jeux (hors restauration et bureau)")]
        Salle_De_Jeu = 0,
        ///<summary>
        ///Salle de repos
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Salle de repos")]
        Repos = 1,
        ///<summary>
        ///Bureau
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Bureau")]
        Bureau = 2,
        ///<summary>
        ///Salle de réunion
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Salle de réunion")]
        Salle_De_Reunion = 3,
        ///<summary>
        ///Local de circulation ou d'accueil
        ///<para>Valeur du fichier XML : 4</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("4")]
        [RentaRo.RentaRo_EnumAttribute("Local de circulation ou d'accueil")]
        Circulation_Accueil = 4,
        ///<summary>
        ///Sanitaire ou Vestiaires
        ///<para>Valeur du fichier XML : 5</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("5")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaire ou Vestiaires")]
        Sanitaire_Vestiaires = 5,
    }
}
