namespace RE2020.Entree.Ecl
{    
    ///<summary>
    ///E_Locaux_Secondaire_Nuit
    ///</summary>
    public enum E_Locaux_Secondaire_Nuit
    {
        ///<summary>
        ///Douches Collectives
        ///<para>Valeur du fichier XML : 0</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("0")]
        [RentaRo.RentaRo_EnumAttribute("Douches Collectives")]
        Douches_Collectives = 0,
        ///<summary>
        ///Sanitaires collectifs
        ///<para>Valeur du fichier XML : 1</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("1")]
        [RentaRo.RentaRo_EnumAttribute("Sanitaires collectifs")]
        Sanitaires_Collectifs = 1,
        ///<summary>
        ///Local de circulation
        ///<para>Valeur du fichier XML : 2</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("2")]
        [RentaRo.RentaRo_EnumAttribute("Local de circulation")]
        Circulation = 2,
        ///<summary>
        ///Chambre sans cuisine ni salle de bain
        ///<para>Valeur du fichier XML : 3</para> 
        ///</summary>
        [System.Xml.Serialization.XmlEnum("3")]
        [RentaRo.RentaRo_EnumAttribute("Chambre sans cuisine ni salle de bain")]
        Chambre = 3,
    }
}
