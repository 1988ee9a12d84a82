/*
 * Holds one group's SHAB and SURT figures, its usage, and its ECS emitters, whose list the
 * constructor creates empty.
 */
using System.Collections.Generic;

namespace RE2020
{
    class T5_Groupe
    {
        internal T5_Groupe()
        {
            Emetteur_ECS_Collection = new List<T5_Emetteur_ECS>();
        }

        internal double SHAB { get; set; }
        internal double SURT { get; set; }
        internal RT_Usage Usage { get; set; }

        internal List<T5_Emetteur_ECS> Emetteur_ECS_Collection { get; set; }
    }
}
