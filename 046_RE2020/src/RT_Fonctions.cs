/*
 * Declares two attributes. Each one tags a code element with a single output kind, a calendar
 * output or a climate output, set through its constructor.
 */
using System;

namespace RE2020
{
    internal class RT_SortieCalendrier : Attribute
    {
        public RT_Types_SortiesCalendrier Sortie { get; set; }

        public RT_SortieCalendrier(RT_Types_SortiesCalendrier unSortie)
        {
            this.Sortie = unSortie;
        }
    }

    internal class RT_SortieClimat : Attribute
    {
        public RT_Types_SortiesClimat Sortie { get; set; }

        public RT_SortieClimat(RT_Types_SortiesClimat uneSortie)
        {
            this.Sortie = uneSortie;
        }
    }
}
