using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace RE2020
{
    /// <summary>Data to calculate Eaux Grises valorisation gain. None.
    /// <list type="bullet">
    /// <item><term>Position_recuperateur</term><description>Position du récupérateur de chaleur sur les eaux grises</description></item>
    /// <item><term>Nb_echangeurs</term><description>Nombre d'échangeurs</description></item>
    /// <item><term>Nb_douches_bains_relies</term><description>Nombre de douches et/ou baignoires</description></item>
    /// </list></summary>
    /// Dependencies: None
    /// <since>2022-07</since>
    /// <version>2022-07</version>
    [DataContract]
    [KnownType(typeof(RT_Data_Recuperateur_EG))] //pour Web Server
    public class RT_Data_Recuperateur_EG : RT_Data_Objet_Base
    {
        #region General
        /// <summary>
        /// [-] : Position du récupérateur de chaleur sur les eaux grises
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
            Title = "Position du récupérateur de chaleur sur les eaux grises",
            Value = "0")]
        public E_Position_Recuperateur Position_recuperateur { get; set; }
        #endregion

        #region Configuration de la récupération

        /// <summary>
        /// [-] : Nombre d'échangeurs
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Configuration de la récupération")]
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
            Title = "Nombre d'échangeurs",
            Value = "1",
            Min = "0")]
        public int Nb_echangeurs { get; set; }


        /// <summary>
        /// [-] : Nombre de douches et bains
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
            Title = "Nombre de douches et/ou baignoires reliées au système de récupération sur les eaux grises",
            Value = "0",
            Min = "0")]
        public int Nb_douches_bains_relies { get; set; }

        /// <summary>
        /// Counts the showers and baths outside the recovery system, alongside
        /// Nb_douches_bains_relies for the connected ones. Both default to 0 with Min 0, so a
        /// recuperator with no connected outlet passes the attribute bounds.
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
            Title = "Nombre de douches et/ou baignoires non reliées au système de récupération sur les eaux grises",
            Value = "0",
            Min = "0")]
        public int Nb_douches_bains_non_relies { get; set; }
        #endregion

        #region Distribution d'Evacuation des Eaux Grises  

        /// <summary>
		/// [-] : longueur totale entre l'évacuation et l'échangeur de chaleur ou le conduit de distribution intergroup (si présent), en volume chauffé
		/// </summary>
        [GARTARADecoration.RentaRo_Group("Distribution d'évacuation des eaux grises")]
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Longueur entre l'évacuation et l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) en volume chauffé",
        Value = "0",
        Min = "0",
        Unit = "m")]
        public double L_evac_vc { get; set; }

        /// <summary>
        /// [-] : longueur totale entre l'évacuation et l'échangeur de chaleur ou le conduit de distribution intergroup (si présent), en volume non chauffé
        /// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Longueur entre l'évacuation et l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) en volume chauffé",
        Value = "0",
        Min = "0",
        Unit = "m")]
        public double L_evac_vnc { get; set; }

        /// <summary>
		/// [-] : longueur totale entre l'échangeur de chaleur ou le conduit de distribution intergroup (si présent) et le point de valorisation, en volume chauffé
		/// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Longueur entre l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) et le point de valorisation en volume chauffé",
        Value = "0",
        Min = "0",
        Unit = "m")]
        public double L_aval_vc { get; set; }

        /// <summary>
		/// [-] : longueur totale entre l'échangeur de chaleur ou le conduit de distribution intergroup (si présent) et le point de valorisation, en volume non chauffé.
		/// </summary>
        [DataMember]
        [GARTARADecoration.RentaRo_Property(
        Title = "Longueur entre l'échangeur de chaleur ou le conduit de distribution intergroupe (si présent) et le point de valorisation en volume non chauffé",
        Value = "0",
        Min = "0",
        Unit = "m")]
        public double L_aval_vnc { get; set; }

        /// <summary>
		/// [-] : puissance électrique (nominale) de la pompe de relevage telle qu’indiquée sur la fiche technique du constructeur, si présence d'une pompe de relevage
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
        #region Distribution intergroupe

        /// <summary>
        /// [-] : Distribution intergroupe eaux grises
        /// </summary>
        [GARTARADecoration.RentaRo_Group("Distribution intergroupe")]
        [GARTARADecoration.RentaRo_Link(
            Title = "Indice de la distribution intergroupe",
            Link = "projet/distribution_intergroupe_evacuation_eg")]
        public int Id_distribution_inter { get; set; }
        #endregion
        #region Constructeur
        /// <summary>
        /// Constructeur
        /// </summary>
        public RT_Data_Recuperateur_EG() : base()
        {
        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~RT_Data_Recuperateur_EG()
        {
        }
        #endregion
    }

    /// <summary>
    /// Collection de RT_Data_Recuperateur_EG
    /// </summary>
    /// <since>2022-10</since>
    /// <version>2022-10</version>
    public class RT_Data_Recuperateur_EG_Collection : RT_Data_Base_Collection
    {
        /// <summary>
        /// Elements are addressed two ways: by list position (indexer, Get_At) and by their Index
        /// value (GetElementAtIndex, GetIdAtIndex, RemoveElementAtIndex). Example: items with Index
        /// 5 and 7 at positions 0 and 1 give Get_At(1) = the Index 7 item, while
        /// GetElementAtIndex(1) throws.
        /// </summary>
        public RT_Data_Recuperateur_EG_Collection() : base() { }
        ~RT_Data_Recuperateur_EG_Collection()
        { }

        /// <summary>
        /// Accède à un élément de la collection à l'aide de son indexe.
        /// </summary>
        public RT_Data_Recuperateur_EG this[int aIndice]
        {
            get { return (RT_Data_Recuperateur_EG)List[aIndice]; }
        }

        /// <summary>
        /// ajoute un élément à la liste
        /// </summary>
        /// <param name="aDistributionIntergroupeEvacuationEG">[-] : Attribut</param>
        public void Add(RT_Data_Recuperateur_EG aDistributionIntergroupeEvacuationEG)//ScriptIgnore
        {
            // Index values are not checked for uniqueness. With duplicates, the Index-based
            // methods below act on the first match in list order.
            this.List.Add(aDistributionIntergroupeEvacuationEG);
        }
        /// <summary>
        /// Removes only the first element whose Index matches. A miss throws
        /// IndexOutOfRangeException, whereas GetIdAtIndex throws InputDataException, so callers
        /// must catch each separately.
        /// </summary>
        public override void RemoveElementAtIndex(int aIndex)
        {
            foreach (RT_Data_Recuperateur_EG elem in this)
            {
                if (elem.Index == aIndex)
                {
                    // Returning straight after Remove is required. Continuing the foreach over a
                    // list that was just modified would make the standard collection enumerators
                    // throw InvalidOperationException.
                    List.Remove(elem);
                    return;
                }
            }
            // Si l'élément de la collection n'a pas été trouvé, lève une exception
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas");
        }
        /// <summary>
        /// Linear search by Index value, with the same first-match and exception rules as
        /// RemoveElementAtIndex.
        /// </summary>
        public RT_Data_Recuperateur_EG GetElementAtIndex(int aIndex)
        {
            foreach (RT_Data_Recuperateur_EG elem in this)
            {
                if (elem.Index == aIndex)
                {
                    return elem;
                }
            }
            // Si l'élément de la collection n'a pas été trouvé, lève une exception
            throw new IndexOutOfRangeException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

        /// <summary>
        /// Positional access, the same as the indexer: aId is a list position, not an Index value.
        /// </summary>
        public RT_Data_Recuperateur_EG Get_At(int aId)
        {
            return (RT_Data_Recuperateur_EG)List[aId];
        }
        /// <summary>
        /// Maps an Index value to its list position; in the example above, GetIdAtIndex(7) = 1. A
        /// miss throws InputDataException, not IndexOutOfRangeException.
        /// </summary>
        public override int GetIdAtIndex(int aIndex)
        {
            for (int i = 0; i < Count; i++)
            {
                RT_Data_Recuperateur_EG element = (RT_Data_Recuperateur_EG)List[i];
                if (element.Index == aIndex)
                {
                    return i;
                }
            }
            // Si l'élément de la collection n'a pas été trouvé, lève une exception
            throw new InputDataException("L'élement d'index " + aIndex.ToString() + " dans la collection " + GetType().ToString() + " n'existe pas");
        }

    }
}
