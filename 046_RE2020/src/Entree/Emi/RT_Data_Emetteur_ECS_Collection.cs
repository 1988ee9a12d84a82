/*
 * Stores RT_Data_Emetteur_ECS objects in the base collection's List and adds a helper that counts
 * showers and baths for a given emitter.
 */
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace RE2020.Entree.Emi
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RE2020.Entree.Emi.RT_Data_Emetteur_ECS_Collection")]
    public class RT_Data_Emetteur_ECS_Collection : RT_Data_Base_Collection
    {
        #region Constructeur, destructeur
        public RT_Data_Emetteur_ECS_Collection()
            : base()
        {
        }

        ~RT_Data_Emetteur_ECS_Collection()
        {
        }
        #endregion

        #region Accesseurs - Mutateurs
        public new RT_Data_Emetteur_ECS this[int aIndice]
        {
            get { return (RT_Data_Emetteur_ECS)List[aIndice]; }
        }
        #endregion

        /// <summary>
        /// Ajoute un nouveau émetteur ECS
        /// </summary>
        public void Add(RT_Data_Emetteur_ECS aEmetteurECS)
        {
            List.Add(aEmetteurECS);
        }

        /// <summary>
        /// Reads the counts from the emitter's greywater recuperator, not from the emitter's own
        /// count properties or from this collection. For example, 2 unlinked plus 3 linked returns
        /// 5, and it returns 0 when no recuperator is attached. aEmetteurECS must not be null.
        /// </summary>
        public int Compte_nombre_douches_bains(RT_Data_Emetteur_ECS aEmetteurECS)
        {
            if (aEmetteurECS.Recuperateur_eg != null)
            {
                return aEmetteurECS.Recuperateur_eg.Nb_douches_bains_non_relies + aEmetteurECS.Recuperateur_eg.Nb_douches_bains_relies;
            }

            return 0;
        }

    }
}
