/*
 * Declares the data of a photovoltaic collector: index, name, Alpha and Beta, Fm, module count,
 * technology type, declared-value choice, Pc, NOCT, Mu, confinement type, S and its mask
 * collection.
 */
using RE2020.GARTARADecoration;
using System;

namespace RE2020
{
    /// <summary>
    /// 'EXTENSION RE2020' : Données de collecteur PV
    /// </summary>
    public interface IRT_Data_PV
    {
        int Index { get; set; }

        string Name { get; set; }

        double Alpha { get; set; }

        double Beta { get; set; }

        double Fm { get; set; }

        int Nb_capteurs_PV { get; set; }

        /// <summary>
        /// This is the only member without a setter, so code holding the interface can read the
        /// technology type but not change it.
        /// </summary>
        E_Type_Techno_Capteur Type_Techno_Capteur { get; }

        E_Valeur_Declaree_Justifiee_Certifiee_Defaut_Pv Valeur_Declaree_Defaut { get; set; }

        double Pc { get; set; }

        double NOCT { get; set; }

        double Mu { get; set; }

        E_Coef_Confinement Type_Confinement { get; set; }

        double S { get; set; }

        Data_Masque_Collection Masque_Collection { get; set; }
    }
}
