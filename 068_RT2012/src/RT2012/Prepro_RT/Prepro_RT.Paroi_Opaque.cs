/*
 * Converts one opaque wall's input record into the COMETH engine's wall record. Convert_Data first
 * rejects near masks on walls that are not vertical. It then converts the wall's masks through
 * another Convert_Data overload when a COMETH mask collection is supplied, and finds the
 * orientation index from the alpha/beta orientation lists. Next it turns Uk into a surface-free
 * resistance, rebuilds U values for vertical, upward-flux and downward-flux exposure, and picks or
 * interpolates Uk_Beta from the tilt. Finally it chooses solar factors by calculation mode and
 * copies the remaining fields.
 */
using System;
using System.Collections.Generic;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using RT2012.Constantes;
using RT2012.Entree.Bat;

namespace RT2012.Prepro_RT
{
    internal partial class Prepro_RT
    {
        internal COMETH.COMETH_Data_Paroi_Opaque Convert_Data(RT_Data_Paroi_Opaque a_RT_Data_Paroi, RT_Data_Simu a_RT_Data_Simu,
                                                                                                COMETH.COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection ,
                                                                                                List<Double> aCollect_Ori_Alpha, List<Double> aCollect_Ori_Beta)
        {
            //*************************
            // Conversion de la donnée 
            //*************************

            COMETH.COMETH_Data_Paroi_Opaque _COMETH_Data_Paroi_Opaque = new COMETH.COMETH_Data_Paroi_Opaque();


            //***********************************
            // Référence au masque si un masque 
            //***********************************

            Int32[] _ZDO_M = null;


            //*******************************************************************************************
            // Verification du cas où la data contient un masque et l'inclinaison est différent de 90°
            //******************************************************************************************

            foreach (RT_Data_Masque _RT_Data_Masque in a_RT_Data_Paroi.Masque_Collection)
            {
                // Only these three near-mask kinds trigger the tilt check; any other mask type
                // passes whatever Beta is.
                if (_RT_Data_Masque is RT_Data_Masque_Vert_Droite || _RT_Data_Masque is RT_Data_Masque_Vert_Gauche || _RT_Data_Masque is RT_Data_Masque_Horizontal)
                {
                    // This is an exact floating-point comparison, so a Beta of 89.999 still
                    // throws.
                    if (a_RT_Data_Paroi.Beta != 90.0)
                    {
                        throw new RT_Data_Exception("Une paroi opaque non verticale (Beta!=90) ne peut pas être cachée par un masque proche.", a_RT_Data_Paroi);
                    }
                }
            }

            //****************************
            // Convert du masque proche 
            //****************************

            if (aCollect_COMETH_Data_Masque_Collection != null)
            {
                // When the collection argument is null, _ZDO_M stays null, and Id_Mas is then set
                // to null further down.
                _ZDO_M = Convert_Data(aCollect_COMETH_Data_Masque_Collection,
                                    a_RT_Data_Paroi.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta,
                                    a_RT_Data_Paroi.Alpha, a_RT_Data_Paroi.Beta, a_RT_Data_Simu.Mode_Calcul_RT);
            }

            //***********************
            // Find_Orientation 
            //***********************

            _COMETH_Data_Paroi_Opaque.Id_Ori = Find_Orientation(a_RT_Data_Paroi.Alpha, a_RT_Data_Paroi.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
 

            //***********************
            // Calcul de Uk_Beta 
            //***********************

            Double Upv = 0.0;
            Double Upp = 0.0;
            Double Upd = 0.0;
            Double Rsp = 0.0;

            double _uk;

            // Both sensitivity-study types that target U values lower Uk by 10 percent before any
            // resistance is derived from it.
            if (a_RT_Data_Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_Valeurs_U || a_RT_Data_Simu.Type_Etude_Sensibilite == E_Type_Etude_Sensibilite.Impact_E_Valeurs_U)
	        {
                _uk = 0.9 * a_RT_Data_Paroi.Uk;
	        }
            else
            {
                _uk = a_RT_Data_Paroi.Uk;
            }
            // Rsp subtracts the surface resistance of the wall's own inclination class from 1/Uk:
            // 0.17 for vertical, 0.14 for upward flux and 0.21 for downward flux. Any other type
            // leaves Rsp at 0, and a Uk of zero makes Rsp infinite.
            switch (a_RT_Data_Paroi.Type_Paroi_Inclk)
            {
                case E_Type_Paroi_Inclk.Parois_Verticale:                               //Umur
                    Rsp = 1 / _uk - 0.17;
                    break;
                case E_Type_Paroi_Inclk.Paroi_Horizontale_Flux_Asc:                     //Uplancher
                    Rsp = 1 / _uk - 0.14;
                    break;
                case E_Type_Paroi_Inclk.Paroi_Horizontale_Flux_Des:                     //Uplafond
                    Rsp = 1 / _uk - 0.21;
                    break;
            }

            // The same core resistance is re-wrapped with each surface resistance. Example: a
            // vertical wall with Uk 0.5 gives Rsp = 2 - 0.17 = 1.83, so Upv = 0.5, Upp = 1/1.97 ≈
            // 0.508 and Upd = 1/2.04 ≈ 0.490.
            Upv = 1 / (Rsp + 0.17);
            Upp = 1 / (Rsp + 0.14);
            Upd = 1 / (Rsp + 0.21);
            
            # region Calcul de Uk_Beta
            
            // Beta bands run from 0 to 180. Below m_Beta1 the wall takes Upp, from m_Beta2 up to
            // m_Beta3 it takes Upv, and from m_Beta4 to 180 it takes Upd, with linear blends in
            // the gaps between. A Beta outside 0..180 matches no branch and leaves Uk_Beta at its
            // default.
            if (a_RT_Data_Paroi.Beta < RT_Constantes.m_Beta1 && a_RT_Data_Paroi.Beta >= 0)
            {
                _COMETH_Data_Paroi_Opaque.Uk_Beta = Upp;
            }
            else if (a_RT_Data_Paroi.Beta < RT_Constantes.m_Beta2 && a_RT_Data_Paroi.Beta >= RT_Constantes.m_Beta1)
            {
                // This is the line through (m_Beta1, Upp) and (m_Beta2, Upv). At Beta = m_Beta1
                // the numerator becomes Upp·(m_Beta2 - m_Beta1), so the result is exactly Upp, and
                // it reaches Upv at m_Beta2, keeping the bands continuous.
                _COMETH_Data_Paroi_Opaque.Uk_Beta = ((Upv - Upp) * a_RT_Data_Paroi.Beta + (RT_Constantes.m_Beta2 * Upp - RT_Constantes.m_Beta1 * Upv)) * (1 / (RT_Constantes.m_Beta2 - RT_Constantes.m_Beta1));
            }
            else if (a_RT_Data_Paroi.Beta < RT_Constantes.m_Beta3 && a_RT_Data_Paroi.Beta >= RT_Constantes.m_Beta2)
            {
                _COMETH_Data_Paroi_Opaque.Uk_Beta = Upv;
            }
            else if (a_RT_Data_Paroi.Beta < RT_Constantes.m_Beta4 && a_RT_Data_Paroi.Beta >= RT_Constantes.m_Beta3)
            {
                // The same construction runs from Upv at m_Beta3 to Upd at m_Beta4.
                _COMETH_Data_Paroi_Opaque.Uk_Beta = ((Upd - Upv) * a_RT_Data_Paroi.Beta + (RT_Constantes.m_Beta4 * Upv - RT_Constantes.m_Beta3 * Upd)) * (1 / (RT_Constantes.m_Beta4 - RT_Constantes.m_Beta3));
            }
            else if (a_RT_Data_Paroi.Beta <= 180.0 && a_RT_Data_Paroi.Beta >= RT_Constantes.m_Beta4)
            {
                _COMETH_Data_Paroi_Opaque.Uk_Beta = Upd;
            }
            #endregion CalculUbeta
            

            //***********************
            // Calcul de Sf 
            //***********************

            if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_BCE || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_C)
            {
                // Th_BCE Th_C
                _COMETH_Data_Paroi_Opaque.Sfk = a_RT_Data_Paroi.Sf_ck;
                // Sf_Vk comes from the same family as Sfk; the Th_EB/Th_EC branch below uses the
                // Sf_ek/Sfe_Vk pair instead.
                _COMETH_Data_Paroi_Opaque.Sf_Vk = a_RT_Data_Paroi.Sfc_Vk;
            }
            else if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EB || a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Th_EC)
            {
                // Th_EC Th_EB
                _COMETH_Data_Paroi_Opaque.Sfk = a_RT_Data_Paroi.Sf_ek;
                _COMETH_Data_Paroi_Opaque.Sf_Vk = a_RT_Data_Paroi.Sfe_Vk;
            }
            else if (a_RT_Data_Simu.Mode_Calcul_RT == E_Mode_de_calcul.Tic_ref)
            {
                // Tic_ref ignores the input solar factors: both are fixed at 0.02, except for
                // downward-flux walls, which get 0.
                if (a_RT_Data_Paroi.Type_Paroi_Inclk != E_Type_Paroi_Inclk.Paroi_Horizontale_Flux_Des)
                {
                    // Tic_ref
                    _COMETH_Data_Paroi_Opaque.Sfk       = 0.02;
                    _COMETH_Data_Paroi_Opaque.Sf_Vk     = 0.02;
                }
                else
                {
                    _COMETH_Data_Paroi_Opaque.Sfk = 0.0;
                    _COMETH_Data_Paroi_Opaque.Sf_Vk = 0.0;
                }

            }
            else
            {
                // Any calculation mode other than the five handled above aborts the conversion.
                throw new NotSupportedException("Mode de calcul non supporté");
            }

            //***********************
            // Affectattion Normale
            //***********************
    
            _COMETH_Data_Paroi_Opaque.Id_Et                = a_RT_Data_Paroi.Id_Et;
            _COMETH_Data_Paroi_Opaque.Ak                   = a_RT_Data_Paroi.Ak;
            _COMETH_Data_Paroi_Opaque.Alpha                = a_RT_Data_Paroi.Alpha;
            _COMETH_Data_Paroi_Opaque.Beta                 = a_RT_Data_Paroi.Beta;
            _COMETH_Data_Paroi_Opaque.Id_Mas               = _ZDO_M;
            // The cast keeps the underlying integer value, so both enums must list their members
            // with matching values.
            _COMETH_Data_Paroi_Opaque.Type_Paroi_Inclk     = (COMETH.Data.Entree.Bat.Data_Paroi_Opaque.E_Type_Paroi_Inclk)a_RT_Data_Paroi.Type_Paroi_Inclk;
            // Is_Vegetalise is true only for Oui; every other value gives false.
            _COMETH_Data_Paroi_Opaque.Is_Vegetalise        = a_RT_Data_Paroi.Is_Vegetalise == RT_Oui_Non.Oui;
            _COMETH_Data_Paroi_Opaque.T_Simul_Deb_V        = a_RT_Data_Paroi.T_Simul_Deb_V;
            _COMETH_Data_Paroi_Opaque.T_Simul_Fin_V        = a_RT_Data_Paroi.T_Simul_Fin_V;

            return _COMETH_Data_Paroi_Opaque;
        }

    }
}
