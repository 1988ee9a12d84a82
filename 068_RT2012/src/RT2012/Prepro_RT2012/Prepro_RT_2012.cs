/*
 * Turns the entered building data into the engine's building object, converting photovoltaic
 * installations, buffer spaces, zones and buffer-space walls. The top-level Convert_Data creates a
 * single mask collection and passes it, together with the two orientation lists and the
 * calculation mode, down to every nested conversion that handles masks or orientations. Zones are
 * converted only after the building-wide checks pass. The orientation lists are copied into the
 * building's arrays last, so those arrays reflect the lists as they stand after every nested
 * conversion has run.
 */
#region << Références >>
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel.Composition; 

using COMETH.Data.Entree.Bat;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using RT2012.Entree.Pv;
using RT2012.Extensions;
using RT2012.Extensions.EspaceTampon;
using RT2012.Extensions.PlugOut;
using COMETH;
using RT2012.Extensions.Enums;
#endregion

namespace RT2012.Prepro_RT2012
{
    static partial class Prepro_RT
    {
        /// <summary>
        /// Builds the engine building from the entered building. It converts panel installations,
        /// buffer spaces and zones, in that order. It throws RT_Data_Exception for a solar buffer
        /// space without outer walls, a building without zones, or two ventilations with
        /// the same id.
        /// </summary>
        internal static COMETH_Data_Batiment Convert_Data(RT_Data_Batiment a_RT_Data_Batiment, RT_Data_Simu aRT_Data_Simu, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Classe_Altitude aAltitude)
        {
            COMETH_Data_Batiment
                CDB = new COMETH_Data_Batiment();

            CDB.Index = a_RT_Data_Batiment.Index;

            E_Mode_de_calcul
                ModeCalcul = aRT_Data_Simu.Mode_Calcul_RT;

            // One mask collection is created per building and attached to it here. The same
            // instance is then handed to every panel, buffer-space wall and zone conversion below.
            COMETH_Data_Masque_Collection
                collect_COMETH_Data_Masque_Collection = new COMETH_Data_Masque_Collection();

            CDB.Masque_Collection = collect_COMETH_Data_Masque_Collection;          

            foreach (RT_Data_PV_install a_PV_install in a_RT_Data_Batiment.PV_install_Collection)
            {
                COMETH_Data_PV_install CDPI = Convert_Data(a_PV_install);

                foreach (RT_Data_Onduleur_PV aOnduleurPV in a_PV_install.Onduleur_PV_Collection)
                {
                    COMETH_Data_Onduleur_PV CDOPV = Convert_Data(aOnduleurPV);

                    foreach (RT_Data_Capteur_PV aCapteurPV in aOnduleurPV.Capteur_PV_Collection)
                    {
                        // Each sensor entry is converted once, whatever its count.
                        COMETH_Data_Capteur_PV CDCPV = Convert_Data(aCapteurPV, collect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, ModeCalcul);

                        // The same converted sensor object is added Nb_capteurs_PV times rather
                        // than copied. For a count of 3, the inverter's list gets three references
                        // to one object; a count of 0 or less adds nothing.
                        for (int i = 0; i < aCapteurPV.Nb_capteurs_PV; i++)
                        {
                            CDOPV.DataCapteursPV.Add(CDCPV);
                        }
                    }

                    CDPI.DataOnduleurPV.Add(CDOPV);
                }

                CDB.PV_install_Collection.Add(CDPI);
            }


            foreach (IRT_Data_Espace_Tampon aEspace_tampon in a_RT_Data_Batiment.Espace_Tampon_Collection)
            {
                // Dispatches on the runtime type. The two concrete entry types are tested before
                // the extension interface, so they never reach the extension branch. An object
                // matching none of the three tests is skipped without error.
                if (aEspace_tampon is RT_Data_Espace_Tampon_Solarise)
                {
                    // This emptiness check runs before conversion, so this message is the one
                    // raised here. The called method repeats the test with its own message.
                    if ((aEspace_tampon as RT_Data_Espace_Tampon_Solarise).Paroi_Ext_ET_Collection.Count == 0)
                    {
                        throw new RT_Data_Exception("Un espace tampon solarisé doit posséder au moins un composant paroi extérieure d'espace tampon");
                    }

                    COMETH_Data_Espace_Tampon_Solarise
                        CDES = Convert_Data(aEspace_tampon as RT_Data_Espace_Tampon_Solarise, collect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, ModeCalcul);

                    CDB.Espace_Tampon_Collection.Add(CDES);
                }
                else if (aEspace_tampon is RT_Data_Espace_Tampon_Non_Solarise)
                {
                    COMETH_Data_Espace_Tampon_Non_Solarise
                        CDENS = Convert_Data(aEspace_tampon as RT_Data_Espace_Tampon_Non_Solarise);

                    CDB.Espace_Tampon_Collection.Add(CDENS);
                }
                else if (aEspace_tampon is IData_Espace_Tampon_Extension)
                {
                    if (aEspace_tampon is IData_Espace_Tampon_Solarise)
                    {
                        if ((aEspace_tampon as IRT_Data_Espace_Tampon_Solarise).Paroi_Ext_ET_Collection.Count == 0)
                        {
                            throw new RT_Data_Exception("Un espace tampon solarisé doit posséder au moins un composant paroi extérieure d'espace tampon");
                        }

                        // The extension object itself is added to the building, not a converted
                        // copy. Its wall list is first replaced by a new list built from the
                        // entered walls.
                        NORBEMEX_Data_Espace_Tampon_Solarise
                        CDEEt = aEspace_tampon as NORBEMEX_Data_Espace_Tampon_Solarise;

                        CDEEt.Paroi_Ext_Espace_Tampon_Collection = new List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon>();

                        // Only walls of type RT_Data_Paroi_Ext_ET are converted and kept. Walls of
                        // any other type are dropped, so the new list can be shorter than the
                        // entered one.
                        foreach (IRT_Data_Paroi_Opaque_Ext aRT_Paroi in (aEspace_tampon as IRT_Data_Espace_Tampon_Solarise).Paroi_Ext_ET_Collection)
                        {
                            if (aRT_Paroi is RT_Data_Paroi_Ext_ET)
                            {
                                CDEEt.Paroi_Ext_Espace_Tampon_Collection.Add(Convert_Data(aRT_Paroi as RT_Data_Paroi_Ext_ET, collect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, ModeCalcul));
                            }
                        }

                        CDB.Espace_Tampon_Collection.Add(CDEEt);
                    }
                    else
                    {
                        // A non-solarised extension space needs no conversion and is added as it
                        // is.
                        NORBEMEX_Data_Espace_Tampon
                        CDEEt = aEspace_tampon as NORBEMEX_Data_Espace_Tampon;

                        CDB.Espace_Tampon_Collection.Add(CDEEt);
                    }
                }
            }

            // The zone count is checked only after panels and buffer spaces, so an error in those
            // is reported first.
            if (a_RT_Data_Batiment.Zone_Collection.Count == 0)
            {
                throw new RT_Data_Exception("Un bâtiment doit contenir au moins une zone.", a_RT_Data_Batiment);
            }

            HashSet<int>
                SeenIds = new HashSet<int>();

            foreach (RT_Data_Zone aZone in a_RT_Data_Batiment.Zone_Collection)
            {
                // Each ventilation id is compared with every id visited before it,
                // walking all zones in order.
                foreach (IRT_Data_Ventilation_Mecanique aVM in aZone.Ventilation_Mecanique_Collection)
                {
                    // HashSet.Add returns false for an id already present. With zones holding ids
                    // {1, 2} and {2}, the third id fails and the exception is thrown.
                    if (!SeenIds.Add(aVM.Index))
                    {
                        throw new RT_Data_Exception("Toutes les ventilations mécaniques doivent avoir des identifiants différents");
                    }
                }
            }

            
            // Zones are converted only after every ventilation id has been validated, so no zone
            // is built when a duplicate exists.
            foreach (RT_Data_Zone aZone in a_RT_Data_Batiment.Zone_Collection)
            {
                CDB.Zone_Collection.Add(Convert_Data(aZone, aRT_Data_Simu, collect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aAltitude));
            }

            // Each array is sized to its list's current count and then filled by CopyTo,
            // preserving the list order.
            CDB.IBati_Ori.Alpha = new double[aCollect_Ori_Alpha.Count];
            CDB.IBati_Ori.Beta = new double[aCollect_Ori_Beta.Count];
            aCollect_Ori_Alpha.CopyTo(CDB.IBati_Ori.Alpha);
            aCollect_Ori_Beta.CopyTo(CDB.IBati_Ori.Beta);

            return CDB;
        }


        /// <summary>
        /// Rejects a non-solarised buffer space whose loss coefficient Due is exactly 0.0, then
        /// copies its index, b_et_ns and Due unchanged.
        /// </summary>
        internal static COMETH_Data_Espace_Tampon_Non_Solarise Convert_Data(RT_Data_Espace_Tampon_Non_Solarise aEspace_Tampon_Non_Solarise)
        {
            if (aEspace_Tampon_Non_Solarise.Due == 0.0)
            {
                throw new RT_Data_Exception("Le coefficient de déperdition du local chauffé non-solarisé vers l’extérieur ne doit pas être nul", aEspace_Tampon_Non_Solarise, "Due");
            }

            COMETH_Data_Espace_Tampon_Non_Solarise
                CDESNS = new COMETH_Data_Espace_Tampon_Non_Solarise()
                {
                    Index = aEspace_Tampon_Non_Solarise.Index,
                    b_et_ns = aEspace_Tampon_Non_Solarise.b_et_ns,
                    Due = aEspace_Tampon_Non_Solarise.Due
                };
            return CDESNS;
        }

        /// <summary>
        /// Builds the solarised buffer space. It combines fixed regulation settings with values
        /// taken from the entry and converts its outer walls using the shared mask collection and
        /// orientation lists.
        /// </summary>
        internal static COMETH_Data_Espace_Tampon_Solarise Convert_Data(RT_Data_Espace_Tampon_Solarise aEspace_Tampon_Solarise, COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aMode)
        {
            COMETH_Data_Espace_Tampon_Solarise
                CDEsNS =  new COMETH_Data_Espace_Tampon_Solarise();

            // Every regulation threshold array holds three entries, and all values are fixed here
            // rather than read from the input.
            CDEsNS.Ges_Reg_Espace_Tampon_Solarise.dTheta_ext_ouv = new double[] {-6.0,-6.0,-6.0 };
            CDEsNS.Ges_Reg_Espace_Tampon_Solarise.Theta_ext_seuil_ouv = new double[] { 8.0, 10.0, 12.0 };
            CDEsNS.Ges_Reg_Espace_Tampon_Solarise.Thetaet_ouv1 = new double[] { 25.0, 27.0, 29.0 };
            CDEsNS.Ges_Reg_Espace_Tampon_Solarise.Thetaet_ouv2 = new double[] { 26.0, 28.0, 30.0 };
            CDEsNS.Ges_Reg_Espace_Tampon_Solarise.Thetaet_fer1 = new double[] { 23.0, 25.0, 27.0 };
            CDEsNS.Ges_Reg_Espace_Tampon_Solarise.Thetaet_fer2 = new double[] { 22.0, 24.0, 26.0 };
            CDEsNS.Ges_Reg_Espace_Tampon_Solarise.Theta_i_pm_limb = new double[] { 24.0, 26.0, 28.0 };
            CDEsNS.Ges_Reg_Espace_Tampon_Solarise.Theta_i_pm_limh = new double[] { 26.0, 28.0, 30.0 };

            // Protet_ext is true only for an exterior protection position, and Is_Protected only
            // for Oui. Is_Surventilated and Vventc_lim are fixed whatever the input says.
            CDEsNS.Ges_Reg_Espace_Tampon_Solarise.Protet_ext = aEspace_Tampon_Solarise.Protet_ext == E_Position_Protection.Exterieure;
            CDEsNS.Ges_Reg_Espace_Tampon_Solarise.Is_Protected = aEspace_Tampon_Solarise.Is_Protected == RT_Oui_Non.Oui;
            CDEsNS.Ges_Reg_Espace_Tampon_Solarise.Is_Surventilated = true;
            CDEsNS.Ges_Reg_Espace_Tampon_Solarise.Vventc_lim = 15.0;

            CDEsNS.Index = aEspace_Tampon_Solarise.Index; 
            CDEsNS.A_et = aEspace_Tampon_Solarise.A_et; 
            // The surface thermal mass is a fixed 200.0 for every solarised buffer space.
            CDEsNS.Cm_et_surf = 200.0;

            CDEsNS.Httfet = aEspace_Tampon_Solarise.Httfet;
            CDEsNS.Uet_pb = aEspace_Tampon_Solarise.Uet_pb;
            CDEsNS.Volet = aEspace_Tampon_Solarise.Volet;

            // The entered airflow is used only when its definition mode is Valeur_Saisie.
            // Otherwise the floor area A_et is reused as the value; for example, A_et = 12.5 gives
            // Qv_et_base = 12.5.
            if (aEspace_Tampon_Solarise.Def_Qv_et_base == E_Definition_Qv_et_base.Valeur_Saisie)
            {
                CDEsNS.Qv_et_base = aEspace_Tampon_Solarise.Qv_et_base;
            }
            else
            {
                CDEsNS.Qv_et_base = aEspace_Tampon_Solarise.A_et;
            }

            // Because this check runs after the fields are filled, a throw discards the partly
            // built object.
            if (aEspace_Tampon_Solarise.Paroi_Ext_ET_Collection.Count == 0)
            {
                throw new RT_Data_Exception("Un espace tampon solarisé doit possèder au moins une paroi extérieure", aEspace_Tampon_Solarise);
            }

            // Only walls of type RT_Data_Paroi_Ext_ET are converted. The wall collection can
            // therefore end up empty even though the check above passed.
            foreach (IRT_Data_Paroi_Opaque_Ext aRT_Paroi in aEspace_Tampon_Solarise.Paroi_Ext_ET_Collection)
            {
                if (aRT_Paroi is RT_Data_Paroi_Ext_ET)
                {
                    CDEsNS.Paroi_Ext_Espace_Tampon_Collection.Add(Convert_Data(aRT_Paroi as RT_Data_Paroi_Ext_ET, aCollect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aMode));
                }
            }

            return CDEsNS;
        }

        /// <summary>
        /// Converts one buffer-space outer wall. It resolves the wall's masks into indices within
        /// the shared collection and its alpha/beta pair into an orientation index, then copies the
        /// wall's thermal and optical values.
        /// </summary>
        internal static NORBEMEX_Data_Paroi_Ext_Espace_Tampon Convert_Data(RT_Data_Paroi_Ext_ET aParoi_Ext_Espace_Tampon, COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Mode_de_calcul aMode)
        {
            // The object is declared with the NORBEMEX wall type but instantiated as the COMETH
            // wall type.
            NORBEMEX_Data_Paroi_Ext_Espace_Tampon
                CDPEET =  new COMETH_Data_Paroi_Ext_Espace_Tampon();

            int[]
                IndexMasque = null;

            // Mask indices are resolved only when a collection is supplied. Without one, Id_Mas
            // stays null. The building-level path always supplies the collection.
            if (aCollect_COMETH_Data_Masque_Collection != null)
            {
                IndexMasque = Convert_Data(aCollect_COMETH_Data_Masque_Collection, aParoi_Ext_Espace_Tampon.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aParoi_Ext_Espace_Tampon.Alpha, aParoi_Ext_Espace_Tampon.Beta, aMode);
            }

            // The orientation is resolved against the shared alpha/beta lists, while only Beta is
            // also stored on the wall itself.
            CDPEET.Id_Ori = Find_Orientation(aParoi_Ext_Espace_Tampon.Alpha, aParoi_Ext_Espace_Tampon.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            CDPEET.Id_Mas = IndexMasque;
            CDPEET.Aue = aParoi_Ext_Espace_Tampon.Aue;
            CDPEET.Beta = aParoi_Ext_Espace_Tampon.Beta;
            CDPEET.Rouv_max = aParoi_Ext_Espace_Tampon.Rouv_max;
            CDPEET.Uue = aParoi_Ext_Espace_Tampon.Uue;
            CDPEET.Swe_ap = aParoi_Ext_Espace_Tampon.Swe_ap;
            CDPEET.Swe_sp = aParoi_Ext_Espace_Tampon.Swe_sp;
            CDPEET.Tle_ap = aParoi_Ext_Espace_Tampon.Tle_ap;
            CDPEET.Tle_sp = aParoi_Ext_Espace_Tampon.Tle_sp;

            return CDPEET;
        }
    }
}
