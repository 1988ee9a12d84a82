namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Hotel_1_ou_2etoiles_Jour
    ///</summary>
    public enum E_Locaux_Hotel_1_ou_2etoiles_Jour
    {
        ///<summary>
        ///Bureau standard
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Bureau standard")]
        Bureau_Standard = 0,
        ///<summary>
        ///Circulation ou Accueil
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Circulation ou Accueil")]
        Accueil_Circulation = 1,
        ///<summary>
        ///Sanitaires collectifs
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs = 2,
        ///<summary>
        ///Salle petits déjeuners
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Salle petits déjeuners")]
        Salle_A_Manger = 3,
    }
}
