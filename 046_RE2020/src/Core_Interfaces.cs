using System;
using System.Collections.Generic;
using RE2020.Core;
using RE2020.Core.Engine;
using RE2020.Core;
using System.Xml.Serialization;
using System.Runtime.Serialization;
using RE2020.GARTARADecoration;

namespace RE2020
{
    #region Notes importantes
    //REMARQUES 
    //pour le serialisation/désérialisation en XML (utilisé dans les DLL), 
    //on a besoin du namespace RE2020.Core et pas d'une alias dans le namespace racine
    #endregion

    #region Enumerations Interface RE2020 CORE
    //Enum représentant Aucun,Valeur_Declaree , Valeur_Par_Defaut
    //par contre ce sont les valeurs de l'index des combofactory de l'extension qui seront utilisées
    [DataContract]
    public enum RT_Valeur_Declaree_Defaut
    {
        /// <summary>
        /// Sans objet
        /// </summary>
        [XmlEnum("0")]
        Sans_objet = 0,
        /// <summary>
        /// Valeur déclarée
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur déclarée")]
        Valeur_Declaree = 1,
        /// <summary>
        /// Valeur par défaut
        /// </summary>
        [XmlEnum("2")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 2,
    }
    //Enum indiquant si le protocole lors d'un Multiscenario doit être calculé en utilisant la valeur par défaut ou bien la valeur saisie. 
    [DataContract]
    [XmlType("RE2020.Entree.Bat.E_Valeur_Saisie_Defaut")]//obligatoire apres modif namespace au CST 5.10_Janvier 2025
    public enum RT_Valeur_Saisie_Defaut
    {
        /// <summary>
        /// Valeur par défaut
        /// </summary>
        [XmlEnum("0")]
        [RentaRo_Enum("Valeur par défaut")]
        Valeur_Par_Defaut = 0,
        /// <summary>
        /// Valeur saisie
        /// </summary>
        [XmlEnum("1")]
        [RentaRo_Enum("Valeur saisie")]
        Valeur_Saisie = 1,
    }
    #endregion

    #region Interfaces RE2020 CORE
    /// <summary>
    /// Declared without an access modifier, so it is internal to its assembly; only code inside
    /// that assembly can implement or call it.
    /// </summary>
    interface Receive_Status_Event
    {
        void ReceiveStatusMessage(object aSender, string aMessage);
        /// <summary>
        /// Both arguments are int, so a receiver that turns them into a ratio must convert to
        /// double first; for example, 5 / 10 in integer division gives 0, not 0.5.
        /// </summary>
        void ReceiveTimeStep(object aSender, int aTSimul, int aDureeSimul);

    }
    #endregion
}

namespace RE2020.GARTARADecoration
{
    /// <summary>
    /// interface de marquage qui permet de récupérer une liste des types rattachés la logique des nouvelles collections aux CST
    /// </summary>
    public interface IRentaRo_Collection
    {
        /// <summary>
        /// Keys are Type objects, so each type can map to only one string; calling Dictionary.Add
        /// with a type that is already present throws ArgumentException.
        /// </summary>
        Dictionary<Type, string> GetCollectionTypes();
    }
}
