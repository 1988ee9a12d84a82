using System.Collections.Generic;
using System.Runtime.Serialization;

namespace RE2020
{
    /// <summary>Data to calculate Eaux Grises valorisation gain. None.
    /// </summary>
    /// Dependencies: None
    /// <since>2022-07</since>
    /// <version>2022-07</version>
    [DataContract]
    [KnownType(typeof(RT_Data_Distribution_Evacuation_EG))] //pour Web Server
    public class RT_Data_Distribution_Evacuation_EG : RT_Data_Objet_Base  
    {
        #region Distribution d'Evacuation des Eaux Grises  


        /// <summary>
		/// [m] : longueur totale entre l'évacuation et l'échangeur de chaleur ou le conduit de distribution intergroup (si présent), en volume chauffé
		/// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Longueur entre l'évacuation et l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) en volume chauffé",
        Value = "0",
        Min = "0",
        Unit = "m")]
        public double L_evac_vc { get; set; }

        /// <summary>
        /// [m] : longueur totale entre l'évacuation et l'échangeur de chaleur ou le conduit de distribution intergroup (si présent), en volume non chauffé
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Longueur entre l'évacuation et l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) en volume chauffé",
        Value = "0",
        Min = "0",
        Unit = "m")]
        public double L_evac_vnc { get; set; }

        /// <summary>
		/// [m] : longueur totale entre l'échangeur de chaleur ou le conduit de distribution intergroup (si présent) et le point de valorisation, en volume chauffé
		/// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Longueur entre l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) et le point de valorisation en volume chauffé",
        Value = "0",
        Min = "0",
        Unit = "m")]
        public double L_aval_vc { get; set; }

        /// <summary>
		/// [m] : longueur totale entre l'échangeur de chaleur ou le conduit de distribution intergroup (si présent) et le point de valorisation, en volume non chauffé.
		/// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Longueur entre l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) et le point de valorisation en volume non chauffé",
        Value = "0",
        Min = "0",
        Unit = "m")]
        public double L_aval_vnc { get; set; }

        /// <summary>
		/// [W] : puissance électrique (nominale) de la pompe de relevage telle qu’indiquée sur la fiche technique du constructeur, si présence d'une pompe de relevage
		/// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Puissance électrique (nominale) de la pompe de relevage telle qu’indiquée sur la fiche technique du constructeur",
        Value = "0",
        Min = "0",
        Unit = "W")]
        public double P_relevage_nominale { get; set; }

        #endregion

        #region Echangeur EG

        /// <summary>
        /// [-] : Identifiant de l'échangeur Eaux Grises associé
        /// </summary>    
        public RT_Data_Echangeur_EG Echangeur { get; set; }

        #endregion

 

        #region Constructeur
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Distribution_Evacuation_EG() : base()
        {
        }
        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Distribution_Evacuation_EG()
        {
        }
        #endregion
    }

    /// <summary>
    /// Data Distribution Intergroupe Evacuation EG. None.
    /// </summary>
    /// <since>2022-10</since>
    /// <version>2022-10</version>
    public class RT_Data_Distribution_Evacuation_EG_Intergroupe : RT_Data_Distribution_Evacuation_EG
    {
        /// <summary>
        /// This class adds no members. It exists as a separate type so that the intergroup
        /// collection's Add accepts only intergroup drains, not plain
        /// RT_Data_Distribution_Evacuation_EG instances.
        /// </summary>
        public RT_Data_Distribution_Evacuation_EG_Intergroupe() : base() { }
    }
    /// <summary>
    /// Collection de RT_Data_Distribution_Evacuation_EG_Intergroupe
    /// </summary>
    /// <since>2022-10</since>
    /// <version>2022-10</version>
    public class RT_Data_Distribution_Evacuation_EG_Intergroupe_Collection : RT_Data_Base_Collection
    {
        /// <summary>
        /// Holds the intergroup drains. Lookups and removals by Index value rather than by position
        /// are left to the base collection.
        /// </summary>
        public RT_Data_Distribution_Evacuation_EG_Intergroupe_Collection() : base() { }
        ~RT_Data_Distribution_Evacuation_EG_Intergroupe_Collection()
        { }

        /// <summary>
        /// Accède à un élément de la collection à l'aide de son indexe.
        /// </summary>
        public RT_Data_Distribution_Evacuation_EG this[int aIndice]
        {
            // The argument is a list position, not the element's Index. The indexer returns the
            // base type, not RT_Data_Distribution_Evacuation_EG_Intergroupe, so callers that need
            // the subclass must cast again.
            get { return (RT_Data_Distribution_Evacuation_EG)List[aIndice]; }
        }

        /// <summary>
        /// ajoute un élément à la liste
        /// </summary>
        /// <param name="aDistributionIntergroupeEvacuationEG">[-] : Attribut</param>
        public void Add(RT_Data_Distribution_Evacuation_EG_Intergroupe aDistributionIntergroupeEvacuationEG)//ScriptIgnore
        {
            // No duplicate check is made, so the same instance can be added twice.
            this.List.Add(aDistributionIntergroupeEvacuationEG);
        }
    }
}
