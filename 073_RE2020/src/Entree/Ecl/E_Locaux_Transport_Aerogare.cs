namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Transport_Aerogare
    ///</summary>
    public enum E_Locaux_Transport_Aerogare
    {
        ///<summary>
        ///Voyageurs
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Voyageurs")]
        Voyageurs = 0,
        ///<summary>
        ///Galerie circulation
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Galerie circulation")]
        Galerie_Circulation = 1,
        ///<summary>
        ///Service
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Service")]
        Commerces = 2,
        ///<summary>
        ///Local de bureau
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Local de bureau")]
        Bureau = 3,
        ///<summary>
        ///Inspection, filtrage
        ///<para>Valeur du fichier XML : 4</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("4")]
        [RentaRo.RentaRo_EnumAttribute("Inspection, filtrage")]
        Inspection_filtrage = 4,
        ///<summary>
        ///Sanitaires, Vestiaires
        ///<para>Valeur du fichier XML : 5</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("5")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires, Vestiaires")]
        Sanitaires_Vestaires = 5,
    }
}
