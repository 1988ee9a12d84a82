namespace RT2012.Entree.Gen
{
    /// <summary>
    /// Valeurs possibles pour le mode de fonctionnement des auxiliaires techniques
    /// </summary>
    public enum E_Def_Fonctionnement
    {
        /// <summary>
        /// Fonctionnement par défaut
        /// </summary>
        [System.Xml.Serialization.XmlEnum("0")]
        Fonctionnement_par_default = 0,
        /// <summary>
        /// Valeur saisie explicitement
        /// </summary>
        [System.Xml.Serialization.XmlEnum("1")]
        Valeur_saisie = 1
    }

}
