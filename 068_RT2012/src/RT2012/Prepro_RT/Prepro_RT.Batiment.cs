using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Entree.Bat;
using RT2012.Entree.Eex;
using System.ComponentModel.Composition;
using RT2012.Extensions;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.EspaceTampon;
using RT2012.Entree.Pv;
using COMETH;
using RT2012.Extensions.Enums;


namespace RT2012.Prepro_RT
{
    //**********************************************************************************************************
    /// <summary>
    /// Classe dédiée à l'export du modèle RT vers le calcul
    /// </summary>
    //**********************************************************************************************************
    internal partial class Prepro_RT
    {
        #region Fonctions métiers

        //**********************************************************************************************************
        /// <summary>
        /// Fonction de conversion des données des bâtiment RT en données bâtiment du moteur de calcul
        /// </summary>
        /// <param name="a_RT_Data_Batiment">Le nouveau bâtiment créé par l'IHM</param>
        /// <param name="aRT_Data_Simu">Données de la simulation</param>
        /// <param name="aCollect_Ori_Alpha">Collection d'alpha utilisée pour le calcul</param>
        /// <param name="aCollect_Ori_Beta">Collection de beta utilisée pour le calcul</param>
        /// <param name="aAltitude">L'altitude du site du bâtiment</param>
        /// <returns>Données bâtiment du moteur de calcul</returns>
        //**********************************************************************************************************
        internal COMETH_Data_Batiment Convert_Data(RT_Data_Batiment a_RT_Data_Batiment,
            RT_Data_Simu aRT_Data_Simu,
            List<double> aCollect_Ori_Alpha,
            List<double> aCollect_Ori_Beta,
            E_Classe_Altitude aAltitude)
        {
            COMETH_Data_Batiment lCOMETH_Data_Batiment = new COMETH_Data_Batiment();
            lCOMETH_Data_Batiment.Index = a_RT_Data_Batiment.Index;
            E_Mode_de_calcul lMode = aRT_Data_Simu.Mode_Calcul_RT;
            RT_Departement_DataSet.DepartementEnum? lDepartement = aRT_Data_Simu.Departement;

            // One mask collection is shared by every PV sensor, buffer-space wall and zone so that
            // all masks of the building end up in a single list referenced by index.
            COMETH_Data_Masque_Collection lCOMETH_Data_Masque_Collection = new COMETH_Data_Masque_Collection();
            lCOMETH_Data_Batiment.Masque_Collection = lCOMETH_Data_Masque_Collection;

            foreach (RT_Data_PV_install lRT_Data_PV_install in a_RT_Data_Batiment.PV_install_Collection)
            {
                COMETH_Data_PV_install lCOMETH_Data_PV_install = Convert_Data(lRT_Data_PV_install);

                foreach (RT_Data_Onduleur_PV lRT_Data_Onduleur_PV in (RT_Data_Onduleur_PV_Collection)lRT_Data_PV_install.Onduleur_PV_Collection)
                {
                    COMETH_Data_Onduleur_PV lCOMETH_Data_Onduleur_PV = Convert_Data(lRT_Data_Onduleur_PV);

                    foreach (RT_Data_Capteur_PV lRT_Data_Capteur_PV in lRT_Data_Onduleur_PV.Capteur_PV_Collection)
                    {
                        // Each sensor is converted once and the same object is added
                        // Nb_capteurs_PV times, so every entry in DataCapteursPV for it shares one
                        // instance; a count of zero or less adds nothing.
                        COMETH_Data_Capteur_PV lCOMETH_Data_Capteur_PV = Convert_Data(lRT_Data_Capteur_PV, lCOMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, lMode);

                        // Ajout 'Nb_capteurs_PV' fois du même capteur lCOMETH_Data_Capteur_PV
                        for (int i = 0; i < lRT_Data_Capteur_PV.Nb_capteurs_PV; i++)
                        {
                            // Ajout des capteurs PV au data du moteur de calcul 
                            lCOMETH_Data_Onduleur_PV.DataCapteursPV.Add(lCOMETH_Data_Capteur_PV);
                        }
                    }

                    // Ajout des onduleurs PV au data du moteur de calcul 
                    lCOMETH_Data_PV_install.DataOnduleurPV.Add(lCOMETH_Data_Onduleur_PV);
                }

                // Ajout des installation PV au data du moteur de calcul 
                lCOMETH_Data_Batiment.PV_install_Collection.Add(lCOMETH_Data_PV_install);

            }
            // Conversion Eext_Bat
            foreach (IRT_Data_Espace_Tampon lRT_Data_Espace_Tampon in a_RT_Data_Batiment.Espace_Tampon_Collection)
            {
                NORBEMEX_Data_Espace_Tampon lCOMETH_Data_Espace_Tampon;

                // Buffer spaces matching none of the three branches are dropped without error.
                if (lRT_Data_Espace_Tampon is RT_Data_Espace_Tampon_Solarise)
                {
                    // This check runs before conversion and repeats the one inside the solarised
                    // Convert_Data, with a different message.
                    if ((lRT_Data_Espace_Tampon as IRT_Data_Espace_Tampon_Solarise).Paroi_Ext_ET_Collection.Count == 0)
                    {
                        throw new RT_Data_Exception("Un espace tampon solarisé doit posséder au moins un composant paroi extérieure d'espace tampon");
                    }
                    lCOMETH_Data_Espace_Tampon = Convert_Data(lRT_Data_Espace_Tampon as RT_Data_Espace_Tampon_Solarise, lCOMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, lMode);
                    lCOMETH_Data_Batiment.Espace_Tampon_Collection.Add(lCOMETH_Data_Espace_Tampon);
                }
                else if (lRT_Data_Espace_Tampon is RT_Data_Espace_Tampon_Non_Solarise)
                {
                    lCOMETH_Data_Espace_Tampon = Convert_Data(lRT_Data_Espace_Tampon as RT_Data_Espace_Tampon_Non_Solarise);
                    lCOMETH_Data_Batiment.Espace_Tampon_Collection.Add(lCOMETH_Data_Espace_Tampon);
                }
                else if (lRT_Data_Espace_Tampon is IData_Espace_Tampon_Extension)
                {
                    if (lRT_Data_Espace_Tampon is RT2012.Extensions.EspaceTampon.IData_Espace_Tampon_Solarise)
                    {
                        if ((lRT_Data_Espace_Tampon as IRT_Data_Espace_Tampon_Solarise).Paroi_Ext_ET_Collection.Count == 0)
                        {
                            throw new RT_Data_Exception("Un espace tampon solarisé doit posséder au moins un composant paroi extérieure d'espace tampon");
                        }

                        // Extension buffer spaces are not converted: the input object is cast to
                        // the engine interface and used as is, so it must already implement
                        // NORBEMEX_Data_Espace_Tampon_Solarise, otherwise a null is added to the
                        // building.
                        lCOMETH_Data_Espace_Tampon = (lRT_Data_Espace_Tampon as NORBEMEX_Data_Espace_Tampon_Solarise) as NORBEMEX_Data_Espace_Tampon;

                        (lCOMETH_Data_Espace_Tampon as NORBEMEX_Data_Espace_Tampon_Solarise).Paroi_Ext_Espace_Tampon_Collection = new List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon>();

                        foreach (IRT_Data_Paroi_Opaque_Ext lRT_Data_Paroi_Ext_ET in (lRT_Data_Espace_Tampon as IRT_Data_Espace_Tampon_Solarise).Paroi_Ext_ET_Collection)
                        {
                            // Walls that are not RT_Data_Paroi_Ext_ET are skipped silently, so a
                            // space can pass the count check above and still end up with no
                            // converted wall.
                            if (lRT_Data_Paroi_Ext_ET is RT_Data_Paroi_Ext_ET)
                            {
                                (lCOMETH_Data_Espace_Tampon as NORBEMEX_Data_Espace_Tampon_Solarise).Paroi_Ext_Espace_Tampon_Collection.Add(
                                    Convert_Data(lRT_Data_Paroi_Ext_ET as RT_Data_Paroi_Ext_ET, lCOMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, lMode));
                            }
                        }
                        lCOMETH_Data_Batiment.Espace_Tampon_Collection.Add(lCOMETH_Data_Espace_Tampon);

                    }
                    else
                    {
                        // Non-sunlit extensions are passed through by cast as well; an object not
                        // implementing NORBEMEX_Data_Espace_Tampon is added as null.
                        lCOMETH_Data_Espace_Tampon = (lRT_Data_Espace_Tampon as NORBEMEX_Data_Espace_Tampon);
                        lCOMETH_Data_Batiment.Espace_Tampon_Collection.Add(lCOMETH_Data_Espace_Tampon);
                    }
                }
            }

            // Exception
            if (a_RT_Data_Batiment.Zone_Collection.Count == 0)
            {
                throw new RT_Data_Exception("Un bâtiment doit contenir au moins une zone.", a_RT_Data_Batiment);
            }

            // Vérification de l'unicité des ventilations mécanique au sein d'un bâtiment
            HashSet<int> lVentilations_Vues = new HashSet<int>();
            foreach (RT_Data_Zone lRT_Data_Zone in a_RT_Data_Batiment.Zone_Collection)
            {
                // Each ventilation is compared with every one met before it, across zone
                // boundaries in collection order.
                foreach (IRT_Data_Ventilation_Mecanique lRT_Data_Ventilation_Mecanique in lRT_Data_Zone.Ventilation_Mecanique_Collection)
                {
                    if (!lVentilations_Vues.Add(lRT_Data_Ventilation_Mecanique.Index))
                    {
                        throw new RT_Data_Exception("Toutes les ventilations mécaniques doivent avoir des identifiants différents");
                    }
                }
            }

            foreach (RT_Data_Zone lRT_Data_Zone in a_RT_Data_Batiment.Zone_Collection)
            {
                // Zones go through the shared instance, not this one; they receive the same mask
                // collection and orientation lists as the other elements.
                lCOMETH_Data_Batiment.Zone_Collection.Add(
                   Prepro_RT.InstancePartagee.Convert_Data(lRT_Data_Zone,
                                               aRT_Data_Simu,
                                               lCOMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aAltitude));
            }

            // The orientation arrays are copied last because converting sensors, walls and zones
            // may add entries to the alpha and beta lists; copying earlier would miss them.
            lCOMETH_Data_Batiment.IBati_Ori.Alpha = new double[aCollect_Ori_Alpha.Count];
            lCOMETH_Data_Batiment.IBati_Ori.Beta = new double[aCollect_Ori_Beta.Count];
            aCollect_Ori_Alpha.CopyTo(lCOMETH_Data_Batiment.IBati_Ori.Alpha);
            aCollect_Ori_Beta.CopyTo(lCOMETH_Data_Batiment.IBati_Ori.Beta);
            return lCOMETH_Data_Batiment;
        }

        //**********************************************************************************************************
        /// <summary>
        /// Fonction de Conversion d'un espace tampon non solarisé des données des bâtiment RT en données bâtiment d'un espace tampon non solarisé du moteur de calcul
        /// </summary>
        /// <param name="aEspace_Tampon_Non_Solarise">Un espace tampon non solarisé</param>
        /// <returns>Un espace tampon non solarisé pour le moteur de calcul</returns>
        //**********************************************************************************************************
        internal COMETH_Data_Espace_Tampon_Non_Solarise Convert_Data(RT_Data_Espace_Tampon_Non_Solarise aEspace_Tampon_Non_Solarise)
        {
            COMETH_Data_Espace_Tampon_Non_Solarise lCOMETH_Data_Espace_Tampon_Non_Solarise = new COMETH_Data_Espace_Tampon_Non_Solarise();
            lCOMETH_Data_Espace_Tampon_Non_Solarise.Index = aEspace_Tampon_Non_Solarise.Index;
            lCOMETH_Data_Espace_Tampon_Non_Solarise.b_et_ns = aEspace_Tampon_Non_Solarise.b_et_ns;

            return lCOMETH_Data_Espace_Tampon_Non_Solarise;
        }

        //**********************************************************************************************************
        /// <summary>
        /// Fonction de Conversion d'un espace tampon solarisé des données des bâtiment RT en données bâtiment d'un espace tampon solarisé du moteur de calcul
        /// </summary>
        /// <param name="aEspace_Tampon_Solarise">Un espace tampon solarisé</param>
        /// <param name="aCollect_COMETH_Data_Masque_Collection">Collection des masques</param>
        /// <param name="aCollect_Ori_Alpha">Collection d'alpha utilisée pour le calcul</param>
        /// <param name="aCollect_Ori_Beta">Collection de beta utilisée pour le calcul</param>
        /// <param name="aMode">Mode de calcul</param>
        /// <returns>Un espace tampon solarisé pour le moteur de calcul</returns>
        //**********************************************************************************************************
        internal COMETH_Data_Espace_Tampon_Solarise Convert_Data(RT_Data_Espace_Tampon_Solarise aEspace_Tampon_Solarise,
                                                                        COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection,
                                                                        List<double> aCollect_Ori_Alpha,
                                                                        List<double> aCollect_Ori_Beta,
                                                                        E_Mode_de_calcul aMode)
        {
            COMETH_Data_Espace_Tampon_Solarise lCOMETH_Data_Espace_Tampon_Solarise = new COMETH_Data_Espace_Tampon_Solarise();

            // Default control settings for a sunlit buffer space, three values each. Each closing
            // threshold is below its opening one (e.g. 25 opens, 23 closes for the first level),
            // giving a hysteresis band of 2 to 4 degrees.
            double[] dTheta_ext_ouv = new double[] { -6, -6, -6 };
            double[] Theta_ext_seuil_ouv = new double[] { 8, 10, 12 };

            double[] Thetaet_ouv1 = new double[] { 25, 27, 29 };
            double[] Thetaet_ouv2 = new double[] { 26, 28, 30 };
            double[] Thetaet_fer1 = new double[] { 23, 25, 27 };
            double[] Thetaet_fer2 = new double[] { 22, 24, 26 };
            double[] Theta_i_pm_limb = new double[] { 24, 26, 28 };
            double[] Theta_i_pm_limh = new double[] { 26, 28, 30 };

            lCOMETH_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Theta_i_pm_limb = Theta_i_pm_limb;
            lCOMETH_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Theta_i_pm_limh = Theta_i_pm_limh;
            lCOMETH_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Thetaet_ouv1 = Thetaet_ouv1;
            lCOMETH_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Thetaet_ouv2 = Thetaet_ouv2;
            lCOMETH_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Thetaet_fer1 = Thetaet_fer1;
            lCOMETH_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Thetaet_fer2 = Thetaet_fer2;
            lCOMETH_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.dTheta_ext_ouv = dTheta_ext_ouv;
            lCOMETH_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Theta_ext_seuil_ouv = Theta_ext_seuil_ouv;
            lCOMETH_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Protet_ext = (aEspace_Tampon_Solarise.Protet_ext == RT_Position_Protection.Protegee) ? true : false;
            lCOMETH_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Is_Protected = (aEspace_Tampon_Solarise.Is_Protected == RT_Oui_Non.OUI) ? true : false;
            // Fixed defaults not taken from the input: always over-ventilated, with Vventc_lim set
            // to 15.
            lCOMETH_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Is_Surventilated = true;
            lCOMETH_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Vventc_lim = 15;
            lCOMETH_Data_Espace_Tampon_Solarise.Index = aEspace_Tampon_Solarise.Index;
            lCOMETH_Data_Espace_Tampon_Solarise.A_et = aEspace_Tampon_Solarise.A_et;
            // Surface thermal capacity is fixed at 200 whatever the input holds.
            lCOMETH_Data_Espace_Tampon_Solarise.Cm_et_surf = 200;
            lCOMETH_Data_Espace_Tampon_Solarise.Httfet = aEspace_Tampon_Solarise.Httfet;
            lCOMETH_Data_Espace_Tampon_Solarise.Uet_pb = aEspace_Tampon_Solarise.Uet_pb;
            lCOMETH_Data_Espace_Tampon_Solarise.Volet = aEspace_Tampon_Solarise.Volet;
            // When the flow is not entered by the user, it takes the value of A_et numerically,
            // e.g. A_et = 12 gives Qv_et_base = 12.
            if (aEspace_Tampon_Solarise.Def_Qv_et_base == E_Definition_Qv_et_base.Valeur_Saisie)
            {
                lCOMETH_Data_Espace_Tampon_Solarise.Qv_et_base = aEspace_Tampon_Solarise.Qv_et_base;
            }
            else
            {
                lCOMETH_Data_Espace_Tampon_Solarise.Qv_et_base = aEspace_Tampon_Solarise.A_et;
            }

            // Exception
            if (aEspace_Tampon_Solarise.Paroi_Ext_ET_Collection.Count == 0)
            {
                throw new RT_Data_Exception("Un espace tampon solarisé doit possèder au moins une paroi extérieure", aEspace_Tampon_Solarise);
            }

            foreach (IRT_Data_Paroi_Opaque_Ext lRT_Data_Paroi_Ext_ET in aEspace_Tampon_Solarise.Paroi_Ext_ET_Collection)
            {
                // Walls of another type are ignored, as in the extension branch above.
                if (lRT_Data_Paroi_Ext_ET is RT_Data_Paroi_Ext_ET)
                {
                    lCOMETH_Data_Espace_Tampon_Solarise.Paroi_Ext_Espace_Tampon_Collection.Add(
                        Convert_Data(lRT_Data_Paroi_Ext_ET as RT_Data_Paroi_Ext_ET, aCollect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aMode));
                }
            }
            return lCOMETH_Data_Espace_Tampon_Solarise;
        }


        //**********************************************************************************************************
        /// <summary>
        /// Fonction de Conversion d'un paroi extérieur d'un espace solarisé des données des bâtiment RT en données bâtiment d'un paroi extérieur d'un espace solarisé du moteur de calcul
        /// </summary>
        /// <param name="aParoi_Ext_Espace_Tampon">Une paroi extérieure d'espace tampon solarisé</param>
        /// <param name="aCollect_COMETH_Data_Masque_Collection">Collection des masques</param>
        /// <param name="aCollect_Ori_Alpha">Collection d'alpha utilisée pour le calcul</param>
        /// <param name="aCollect_Ori_Beta">Collection de beta utilisée pour le calcul</param>
        /// <param name="aMode">Mode de calcul</param>
        /// <returns>Paroi extérieure d'un espace solarisé pour le moteur de calcul</returns>
        //**********************************************************************************************************
        internal NORBEMEX_Data_Paroi_Ext_Espace_Tampon Convert_Data(RT_Data_Paroi_Ext_ET aParoi_Ext_Espace_Tampon,
                                                                        COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection,
                                                                        List<double> aCollect_Ori_Alpha,
                                                                        List<double> aCollect_Ori_Beta,
                                                                        E_Mode_de_calcul aMode)
        {
            NORBEMEX_Data_Paroi_Ext_Espace_Tampon lCOMETH_Data_Paroi_Ext_ET = new COMETH_Data_Paroi_Ext_Espace_Tampon();
            int[] lId_Mas_CSTBT = null;

            // With a null mask collection the wall gets Id_Mas = null instead of mask indices.
            if (aCollect_COMETH_Data_Masque_Collection != null)
            {
                // Called before Find_Orientation; both use the wall's Alpha and Beta against the
                // same orientation lists.
                lId_Mas_CSTBT = Convert_Data(aCollect_COMETH_Data_Masque_Collection, aParoi_Ext_Espace_Tampon.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aParoi_Ext_Espace_Tampon.Alpha, aParoi_Ext_Espace_Tampon.Beta, aMode);
            }

            // Id_Ori is an index into the orientation lists, which the building copies into
            // IBati_Ori only after all conversions.
            lCOMETH_Data_Paroi_Ext_ET.Id_Ori = Find_Orientation(aParoi_Ext_Espace_Tampon.Alpha, aParoi_Ext_Espace_Tampon.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            lCOMETH_Data_Paroi_Ext_ET.Id_Mas = lId_Mas_CSTBT;
            lCOMETH_Data_Paroi_Ext_ET.Aue = aParoi_Ext_Espace_Tampon.Aue;
            lCOMETH_Data_Paroi_Ext_ET.Beta = aParoi_Ext_Espace_Tampon.Beta;
            lCOMETH_Data_Paroi_Ext_ET.Rouv_max = aParoi_Ext_Espace_Tampon.Rouv_max;
            lCOMETH_Data_Paroi_Ext_ET.Uue = aParoi_Ext_Espace_Tampon.Uue;
            lCOMETH_Data_Paroi_Ext_ET.Swe_ap = aParoi_Ext_Espace_Tampon.Swe_ap;
            lCOMETH_Data_Paroi_Ext_ET.Swe_sp = aParoi_Ext_Espace_Tampon.Swe_sp;
            lCOMETH_Data_Paroi_Ext_ET.Tle_ap = aParoi_Ext_Espace_Tampon.Tle_ap;
            lCOMETH_Data_Paroi_Ext_ET.Tle_sp = aParoi_Ext_Espace_Tampon.Tle_sp;
            return lCOMETH_Data_Paroi_Ext_ET;
        }

        #endregion
    }
}
