namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Restaurant_2_Repas_jour_7_7
    ///</summary>
    public enum E_Locaux_Restaurant_2_Repas_jour_7_7
    {
        ///<summary>
        ///Salle de restauration
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Salle de restauration")]
        Salle_De_Restaurant = 0,
        ///<summary>
        ///Cuisine
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Cuisine")]
        Cuisine = 1,
        ///<summary>
        ///Locaux de services
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Locaux de services")]
        Service = 2,
    }
}
