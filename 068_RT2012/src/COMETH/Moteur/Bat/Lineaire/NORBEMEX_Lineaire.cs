/*
 * Declares a settable linear element of the building extending IObjetBase: orientation and mask
 * links, Ll, four Sfl values, Psil, bl, a vegetation flag, two integer simulation bounds and a
 * buffer-space link.
 */
using RT2012.Extensions;

namespace COMETH.Moteur.Bat.Lineaire
{
    public interface NORBEMEX_Lineaire : IObjetBase
    {
        int Id_Ori
        {
            get;
            set;
        }

        /// <summary>
        /// This is an array, so a linear element can reference several masks, as Id_Mas does on
        /// bays.
        /// </summary>
        int[] Id_Mas
        {
            get;
            set;
        }

        double Ll
        {
            get;
            set;
        }

        /// <summary>
        /// The four Sfl values form a two-by-two set, non-vegetated or vegetated crossed with year
        /// or summer.
        /// </summary>
        double Sfl_NonVegetalise_annee
        {
            get;
            set;
        }

        double Sfl_NonVegetalise_ete
        {
            get;
            set;
        }

        double Sfl_Vegetalise_annee
        {
            get;
            set;
        }

        double Sfl_Vegetalise_ete
        {
            get;
            set;
        }

        double Psil
        {
            get;
            set;
        }

        double bl
        {
            get;
            set;
        }

        bool Is_Vegetalise
        {
            get;
            set;
        }

        /// <summary>
        /// T_Simul_Deb_V and T_Simul_Fin_V are separate settable integers, and the interface
        /// imposes no order between them.
        /// </summary>
        int T_Simul_Deb_V
        {
            get;
            set;
        }

        int T_Simul_Fin_V
        {
            get;
            set;
        }

        bool Is_Detail_Calcul
        {
            get;
            set;
        }

        /// <summary>
        /// It has the same name and type as the buffer-space identifier declared on bays.
        /// </summary>
        int Id_Et
        {
            get;
            set;
        }
    }
}
