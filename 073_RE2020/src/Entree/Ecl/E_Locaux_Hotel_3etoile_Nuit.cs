namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Hotel_3etoile_Nuit
    ///</summary>
    public enum E_Locaux_Hotel_3etoile_Nuit
    {
        ///<summary>
        ///Circulation
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Circulation")]
        Circulation = 0,
        ///<summary>
        ///Chambre sans cuisine avec salle de bain
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Chambre sans cuisine avec salle de bain")]
        Chambre = 1,
        ///<summary>
        ///Sanitaires collectifs
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs = 2,
        ///<summary>
        ///Local de service
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Local de service")]
        Service = 3,
    }
}
