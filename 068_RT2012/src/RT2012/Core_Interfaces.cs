// Brought from 046_RE2020 (Core_Interfaces.cs): the simulator class 068 calls stands only there; namespace RE2020 -> RT2012, bound to RT2012.Extensions.
using COMETH;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Runtime.Serialization;

namespace RT2012
{
    #region Notes importantes
    //REMARQUES 
    //pour le serialisation/désérialisation en XML (utilisé dans les DLL), 
    //on a besoin du namespace RT2012.Core et pas d'une alias dans le namespace racine
    #endregion

    #region Enumerations Interface RE2020 CORE
    //Enum représentant Aucun,Valeur_Declaree , Valeur_Par_Defaut
    //par contre ce sont les valeurs de l'index des combofactory de l'extension qui seront utilisées

    //Enum indiquant si le protocole lors d'un Multiscenario doit être calculé en utilisant la valeur par défaut ou bien la valeur saisie. 

    #endregion

    #region Interfaces RE2020 CORE
    /// <summary>
    /// Declared without an access modifier, so it is internal to its assembly; only code inside
    /// that assembly can implement or call it.
    /// </summary>
    public interface Receive_Status_Event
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

namespace RT2012.GARTARADecoration
{

}
