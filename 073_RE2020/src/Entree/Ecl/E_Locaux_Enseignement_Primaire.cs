namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Enseignement_Primaire
    ///</summary>
    public enum E_Locaux_Enseignement_Primaire
    {
        ///<summary>
        ///Salle de classe
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Salle de classe")]
        Salle_De_Classe = 0,
        ///<summary>
        ///Bureau
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Bureau")]
        Bureau = 1,
        ///<summary>
        ///Salle de réunion
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Salle de réunion")]
        Salle_De_Reunion = 2,
        ///<summary>
        ///Salle de repos
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Salle de repos")]
        Salle_De_Repos = 3,
        ///<summary>
        ///Local de circulation ou d'accueil
        ///<para>Valeur du fichier XML : 5</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("5")]
        [RentaRo.RentaRo_EnumAttribute("Local de circulation ou d'accueil")]
        Circulation_Accueil = 5,
        ///<summary>
        ///Sanitaire ou vestaire
        ///<para>Valeur du fichier XML : 6</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("6")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaire ou vestaire")]
        Sanitaire_Vestiaires = 6,
    }
}
