/*
 * Converts one RT opaque wall record into a COMETH opaque wall record. It first rejects near masks
 * on walls that are not vertical, then turns the wall's masks into indices and finds its
 * orientation index. Next it derives a Uk that depends on the Beta angle, picks solar factors
 * according to the calculation mode, and copies the remaining fields across.
 */
using System;
using System.Collections.Generic;
using RT2012.Extensions;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Constantes;
using COMETH.Data.Entree.Bat.Data_Paroi_Opaque;
using COMETH;

namespace RT2012.Prepro_RT2012
{
    static partial class Prepro_RT
    {
        #region InternalAccesses
        /// <summary>
        /// aCollect_COMETH_Data_Masque_Collection may be null, in which case Id_Mas is set to null;
        /// the two orientation lists are passed to both the mask conversion and Find_Orientation.
        /// </summary>
        internal static COMETH_Data_Paroi_Opaque Convert_Data(RT_Data_Paroi_Opaque a_RT_Data_Paroi,
            RT_Data_Simu a_RT_Data_Simu,
            COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection,
            List<Double> aCollect_Ori_Alpha, List<Double> aCollect_Ori_Beta)
        {
            COMETH_Data_Paroi_Opaque lRes = new COMETH_Data_Paroi_Opaque();

            int []lMasque_Int = null;
            // Any vertical-right, vertical-left or horizontal mask on a wall whose Beta is not
            // exactly 90 throws an RT_Data_Exception, before any conversion work is done.
            foreach (RT_Data_Masque lRT_Data_Masque in a_RT_Data_Paroi.Masque_Collection)
            {
                if (lRT_Data_Masque is RT_Data_Masque_Vert_Droite ||lRT_Data_Masque is RT_Data_Masque_Vert_Gauche ||lRT_Data_Masque is RT_Data_Masque_Horizontal)
                {
                    if (a_RT_Data_Paroi.Beta != 90)
                    {
                        throw new RT_Data_Exception("Une paroi opaque non verticale (Beta!=90) ne peut pas être cachée par un masque proche.", a_RT_Data_Paroi);
                    }
                }
            }

            if(aCollect_COMETH_Data_Masque_Collection!=null)
            {
                lMasque_Int = Convert_Data(aCollect_COMETH_Data_Masque_Collection,a_RT_Data_Paroi.Masque_Collection,aCollect_Ori_Alpha,aCollect_Ori_Beta,a_RT_Data_Paroi.Alpha,a_RT_Data_Paroi.Beta,a_RT_Data_Simu.Mode_Calcul_RT);
            }

            lRes.Id_Ori = Find_Orientation(a_RT_Data_Paroi.Alpha, a_RT_Data_Paroi.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

            double lUkRef = 0;//On calcule les Uk de référence
            double luk_Beta1 = 0;//Uk à 0 ou 180 (avant 0.14)
            double luk_Beta3 = 0;//Uk à 0 ou 180 (avant 0.21)
            double lRsi = 0;

            double m_Uknew;
            // For the two U-value sensitivity studies, the wall's Uk is reduced by 10% before
            // every derived value is computed.
            if (a_RT_Data_Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Valeurs_U || a_RT_Data_Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Valeurs_U)
            {
                m_Uknew = 0.9 * a_RT_Data_Paroi.Uk;
            }
            else
            {
                m_Uknew = a_RT_Data_Paroi.Uk;
            }
            // Subtracts the constant for the wall's own inclination class from 1/Uk, leaving a
            // remainder that is shared by the three reference values below. If none of the three
            // cases matches, lRsi stays 0.
            switch (a_RT_Data_Paroi.Type_Paroi_Inclk)
            {
                case RT2012.Entree.Bat.E_Type_Paroi_Inclk.Parois_Verticale: lRsi = 1 / m_Uknew - 0.17; break;
                case RT2012.Entree.Bat.E_Type_Paroi_Inclk.Paroi_Horizontale_Flux_Asc: lRsi = 1 / m_Uknew - 0.14; break;
                case RT2012.Entree.Bat.E_Type_Paroi_Inclk.Paroi_Horizontale_Flux_Des: lRsi = 1 / m_Uknew - 0.21; break;
            }
            //On ajoute les RSE standart (B.2.2 Tableau 2)
            lUkRef = 1 / (lRsi + 0.17);
            // With Uk = 0.5 on a vertical wall: lRsi = 2 - 0.17 = 1.83, lUkRef = 1/2.00 = 0.5,
            // luk_Beta1 = 1/1.97 ≈ 0.508, and luk_Beta3 = 1/2.04 ≈ 0.490.
            luk_Beta1 = 1 / (lRsi + 0.14);
            luk_Beta3 = 1 / (lRsi + 0.21);

            // Between the breakpoints Uk_Beta is held flat at luk_Beta1, lUkRef or luk_Beta3, and
            // it is linear in between. A Beta outside 0 to 180 matches no branch, so Uk_Beta is
            // not assigned.
            if (a_RT_Data_Paroi.Beta < RT_Constantes.m_Beta1 && a_RT_Data_Paroi.Beta >= 0)
            {
                lRes.Uk_Beta = luk_Beta1;
            }
            else if (a_RT_Data_Paroi.Beta < RT_Constantes.m_Beta2 && a_RT_Data_Paroi.Beta >= RT_Constantes.m_Beta1)
            {
                // Straight line from luk_Beta1 at Beta = m_Beta1 to lUkRef at Beta = m_Beta2;
                // substituting Beta = m_Beta1 gives luk_Beta1·(m_Beta2 − m_Beta1)/(m_Beta2 −
                // m_Beta1) = luk_Beta1.
                lRes.Uk_Beta = ((lUkRef - luk_Beta1) * a_RT_Data_Paroi.Beta + (RT_Constantes.m_Beta2 * luk_Beta1 - RT_Constantes.m_Beta1 * lUkRef)) * (1 / (RT_Constantes.m_Beta2 - RT_Constantes.m_Beta1));
            }
            else if (a_RT_Data_Paroi.Beta < RT_Constantes.m_Beta3 && a_RT_Data_Paroi.Beta >= RT_Constantes.m_Beta2)
            {
                lRes.Uk_Beta = lUkRef;
            }
            else if (a_RT_Data_Paroi.Beta < RT_Constantes.m_Beta4 && a_RT_Data_Paroi.Beta >= RT_Constantes.m_Beta3)
            {
                // Same form, running from lUkRef at m_Beta3 to luk_Beta3 at m_Beta4.
                lRes.Uk_Beta = ((luk_Beta3 - lUkRef) * a_RT_Data_Paroi.Beta + (RT_Constantes.m_Beta4 * lUkRef - RT_Constantes.m_Beta3 * luk_Beta3)) * (1 / (RT_Constantes.m_Beta4 - RT_Constantes.m_Beta3));
            }
            else if (a_RT_Data_Paroi.Beta <= 180 && a_RT_Data_Paroi.Beta >= RT_Constantes.m_Beta4)
            {
                lRes.Uk_Beta = luk_Beta3;
            }

            // RT and Th_C use the Sf_ck and Sfc_Vk pair, while Th_EB and Th_EC use the Sf_ek and
            // Sfe_Vk pair.
            if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.RT || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C)
            {
                lRes.Sfk=a_RT_Data_Paroi.Sf_ck;
                lRes.Sf_Vk = a_RT_Data_Paroi.Sfc_Vk;
            }
            else if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC)
            {
                lRes.Sfk=a_RT_Data_Paroi.Sf_ek;
                lRes.Sf_Vk = a_RT_Data_Paroi.Sfe_Vk;
            }
            else if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Tic_ref )
            {
                // Tic_ref ignores the wall's own factors and fixes both at 0.02.
                lRes.Sfk = 0.02;
                lRes.Sf_Vk = 0.02;
            }
            else //cas  n'est pas prevu.
            {
                throw new NotSupportedException("Mode de calcul non supporté");
            }

            lRes.Id_Et = a_RT_Data_Paroi.Id_Et;
            lRes.Ak = a_RT_Data_Paroi.Ak;
            lRes.Alpha = a_RT_Data_Paroi.Alpha;
            lRes.Beta = a_RT_Data_Paroi.Beta;
            lRes.Id_Mas = lMasque_Int;
            // A cast between the two E_Type_Paroi_Inclk enums, which maps members by underlying
            // numeric value, not by name.
            lRes.Type_Paroi_Inclk = (COMETH.Data.Entree.Bat.Data_Paroi_Opaque.E_Type_Paroi_Inclk)a_RT_Data_Paroi.Type_Paroi_Inclk;
            lRes.Is_Vegetalise = (a_RT_Data_Paroi.Is_Vegetalise == RT_Oui_Non.Oui);
            lRes.T_Simul_Deb_V = a_RT_Data_Paroi.T_Simul_Deb_V;
            lRes.T_Simul_Fin_V = a_RT_Data_Paroi.T_Simul_Fin_V;

            return lRes;
        }
        #endregion
    }
}
