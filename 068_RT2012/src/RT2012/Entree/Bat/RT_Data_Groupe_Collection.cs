/*
 * Typed list of groups: Add stores an RT_Data_Groupe in the inherited List, and the indexer, which
 * hides the base one with new, casts the item back, so an item of another type added through the
 * base throws InvalidCastException on read.
 */
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Xml.Schema;


using RT2012;
using RT2012.Entree.Bat;
using RT2012.Extensions;

using System.Runtime.InteropServices;




namespace RT2012.Entree.Bat
{
    [ProgId("RT2012.Entree.Bat.RT_Data_Groupe_Collection")]
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RT_Data_Groupe_Collection : RT_Data_Base_Collection
    {
        public RT_Data_Groupe_Collection() { }
        ~RT_Data_Groupe_Collection() { }

        #region indexeur
        public new RT_Data_Groupe this[int aIndice]
        {
            get
            {
                return (RT_Data_Groupe)List[aIndice];
            }
        }
        #endregion
        public void Add(RT_Data_Groupe aGroupe)
        {
            List.Add(aGroupe);
        }
    }
}
