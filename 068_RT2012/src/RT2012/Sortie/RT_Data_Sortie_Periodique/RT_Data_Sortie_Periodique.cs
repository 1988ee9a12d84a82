/*
 * Defines hourly and monthly result entries and two collections that create their full set of
 * entries on construction: 24 hourly entries and 12 monthly ones. Each entry's Valeur starts at
 * 0.0 for other code to fill. Entry constructors are internal, so code outside the assembly gets
 * entries through these collections instead of building its own.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.ComponentModel;

namespace RT2012.Sortie.RT_Data_Sortie_Periodique
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Data_RT2012.Sortie.Data_RT_Sortie_Mensuelle.RT_Data_Sortie_Horaire")]
    public class RT_Data_Sortie_Horaire
        : RT_Data_Sortie_Base
    {
        public int Heure { get; set; }

        public double Valeur { get; set; }

        internal RT_Data_Sortie_Horaire()
        { }
    }

    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.Data_RT_Sortie_Periodique.RT_Data_Sortie_Horaire_Collection")]
    public class RT_Data_Sortie_Horaire_Collection
        : RT_Data_Base_Collection
    {
        public RT_Data_Sortie_Horaire_Collection()
        {
            // Index and Heure both run from 0 to 23, so position, Index and Heure agree: this[5]
            // returns the entry with Heure 5.
            for (int lIndex = 0; lIndex < 24; lIndex++)
                Add(new RT_Data_Sortie_Horaire { Index = lIndex, Heure = lIndex });
        }


        public RT_Data_Sortie_Horaire this[int aIndice]
        {
            get { return (RT_Data_Sortie_Horaire)List[aIndice]; }
        }

        /// <summary>
        /// Hidden from property grids and IntelliSense; the constructor uses it to seed the 24
        /// entries.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void Add(RT_Data_Sortie_Horaire aSortie)
        { List.Add(aSortie); }
    }

    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Data_RT2012.Sortie.Data_RT_Sortie_Mensuelle.RT_Data_Sortie_Mensuelle")]
    public class RT_Data_Sortie_Mensuelle
        : RT_Data_Sortie_Base
    {
        public int Mois { get; set; }

        public double Valeur { get; set; }

        internal RT_Data_Sortie_Mensuelle()
        { }
    }

    [ClassInterface(ClassInterfaceType.AutoDual)]
    [ProgId("RT2012.Sortie.Data_RT_Sortie_Periodique.RT_Data_Sortie_Mensuelle_Collection")]
    public class RT_Data_Sortie_Mensuelle_Collection
        : RT_Data_Base_Collection
    {
        public RT_Data_Sortie_Mensuelle_Collection()
        {
            // Months start at 1, so positions are shifted by one: this[0] returns the entry with
            // Mois 1 and this[11] the entry with Mois 12. The indexer goes by list position, not
            // by Mois.
            for (int lIndex = 1; lIndex < 13; lIndex++)
                Add(new RT_Data_Sortie_Mensuelle { Index = lIndex, Mois = lIndex });
        }


        public RT_Data_Sortie_Mensuelle this[int aIndice]
        {
            get { return (RT_Data_Sortie_Mensuelle)List[aIndice]; }
        }

        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void Add(RT_Data_Sortie_Mensuelle aSortie)
        { List.Add(aSortie); }
    }

}
