namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Gymnase
    ///</summary>
    public enum E_Locaux_Gymnase
    {
        ///<summary>
        ///Circulation Accueil
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Circulation Accueil")]
        Circulation_Accueil = 0,
        ///<summary>
        ///Salle de sport
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Salle de sport")]
        Salle_De_Sport = 1,
        ///<summary>
        ///Local service
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Local service")]
        Local_service = 2,
        ///<summary>
        ///Sanitaires collectifs
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs = 3,
    }
}
