/*
 * Converts the RT building input into the COMETH building structure in one pass. Photovoltaic
 * installations are rebuilt level by level, buffer spaces are converted or passed through
 * according to their runtime type, zones are validated and converted, the orientation lists are
 * copied into arrays, and lifts get per-zone connection data. A single mask collection and the two
 * orientation lists are handed to every converter that takes them, so they are shared across the
 * whole building. Validation failures raise InputDataException and stop the conversion. The
 * smaller helpers supply per-usage table values, peak occupancy and fixed regulation settings for
 * solarised buffer spaces.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH.Extensions.Enums;
using COMETH.Extensions.Enums.Bat.Baie;
using COMETH.Moteur;
using COMETH.Moteur.Bat.Ascenseur;
using RT2012.Entree.Bat;

using RT2012.Entree.Eex;
using RT2012.Entree.Pv;
using G = COMETH.Moteur.Bat.Groupe;
using RT2012.Extensions.EspaceTampon;
using RT2012.Extensions.PlugOut;
using RT2012.Extensions.Enums;
using RT2012.Extensions;
using COMETH;

namespace RT2012.Prepro_RT
{
    internal partial class Prepro_RT_Service : COMETH_Objet
    {
        #region outils de conversion RT <-> COMETH
        /// <summary>
        /// Maps a shading-device control type onto the four values the venetian-blind enumeration
        /// accepts. Any other input, such as Automatique, raises InputDataException, so the initial
        /// Toujours_Ferme is returned only when the input is Toujours_Ferme.
        /// </summary>
        private E_Type_GPM_SV GetTypeGPM_SV(E_Type_GPM type_GPM)
        {
            E_Type_GPM_SV result = E_Type_GPM_SV.Toujours_Ferme;
            switch (type_GPM)
            {
                case E_Type_GPM.Sun_Tracking: result = E_Type_GPM_SV.Sun_Tracking; break;
                case E_Type_GPM.Manuel_Lame_Fixe: result = E_Type_GPM_SV.Manuel_Lame_Fixe; break;
                case E_Type_GPM.Automatique_45: result = E_Type_GPM_SV.Automatique_45; break;
                case E_Type_GPM.Toujours_Ferme: result = E_Type_GPM_SV.Toujours_Ferme; break;
                default: throw new InputDataException("Type de GPM ne correspond pas au type d'un store venitien ");
            }
            return result;
        }
        /// <summary>
        /// Same kind of mapping for the other enumeration, which accepts a different set:
        /// Automatique, the two manual modes and Toujours_Ferme. Sun_Tracking or Automatique_45
        /// raise InputDataException here, and Toujours_Ferme is the only value both mappers accept.
        /// </summary>
        private E_Type_GPM_SE_V GetTypeGPM_SE_V(E_Type_GPM type_GPM)
        {
            E_Type_GPM_SE_V result = E_Type_GPM_SE_V.Toujours_Ferme;
            switch (type_GPM)
            {
                case E_Type_GPM.Automatique: result = E_Type_GPM_SE_V.Automatique; break;
                case E_Type_GPM.Manuel_Non_Motorisee: result = E_Type_GPM_SE_V.Manuel_Non_Motorisee; break;
                case E_Type_GPM.Manuel_Motorisee: result = E_Type_GPM_SE_V.Manuel_Motorisee; break;
                case E_Type_GPM.Toujours_Ferme: result = E_Type_GPM_SE_V.Toujours_Ferme; break;
                default: throw new InputDataException("Type de GPM incohérent");
            }
            return result;

        }
        #endregion outils

        #region Rt -> COMETH
        /// <summary>
        /// Converti les données d'entrée RT du bâtiment en entree compatible avec COMETH
        /// </summary>
        /// <param name="a_RT_Data_Batiment">Données d'entrée RT pour le batiment </param>
        /// <param name="aRT_Data_Simu">Données d'entrée RT pour la simulation</param>
        /// <returns>données bâtiment pour COMETH</returns>
        internal COMETH_Data_Batiment Convert_Data_Batiment(RT_Data_Batiment a_RT_Data_Batiment,
                                                        RT_Data_Simu aRT_Data_Simu,
                                                        List<double> aCollect_Ori_Alpha,
                                                        List<double> aCollect_Ori_Beta,
                                                        E_Classe_Altitude aAltitude)
        {
            // The orientation lists are passed to the converters below and are copied into the
            // result only after all of them have run.
            COMETH_Data_Batiment result = new COMETH_Data_Batiment();
            result.Index = a_RT_Data_Batiment.Index;
            
            //colection masques à completer au fur et à mesure
            E_Mode_de_calcul mode_Calcul = aRT_Data_Simu.Mode_Calcul_RT;
            int departement = (int)aRT_Data_Simu.Departement;
            // The mask collection is attached to the result before any converter receives it. The
            // same instance is then handed to the PV sensors, the buffer-space walls and the
            // zones, so all of them work on the collection the result holds.
            COMETH_Data_Masque_Collection masques //Recopie des masques
                = new COMETH_Data_Masque_Collection();
            result.Masque_Collection = masques;

            // PV data is rebuilt top-down: each installation, then its inverters, then each
            // inverter's sensors. A child is added to its parent only after its own children are
            // converted, and collection order is kept at every level.
            foreach (RT_Data_PV_install rt_PV_install in a_RT_Data_Batiment.PV_install_Collection)
            {
                //start conversion
                COMETH_Data_PV_install pv_install = Convert_Data_PV_install(rt_PV_install);
                foreach (RT_Data_Onduleur_PV rt_Onduleur in rt_PV_install.Onduleur_PV_Collection)
                {
                    COMETH_Data_Onduleur_PV onduleur = Convert_Data_Onduleur_PV(rt_Onduleur);
                    foreach (RT_Data_Capteur_PV rt_Capteur in rt_Onduleur.Capteur_PV_Collection)
                    {
                        // Only sensors receive the shared masks, orientation lists and calculation
                        // mode; installations and inverters are converted from their own data
                        // alone.
                        COMETH_Data_Capteur_PV capteur = Convert_Data_Capteur_PV(rt_Capteur, masques, aCollect_Ori_Alpha, aCollect_Ori_Beta, mode_Calcul);
                        onduleur.DataCapteursPV.Add(capteur);
                    }
                    pv_install.DataOnduleurPV.Add(onduleur);
                }
                result.PV_install_Collection.Add(pv_install);
            }
            //*******Espaces Tampons**************
            foreach (IRT_Data_Espace_Tampon rt_Espace_Tampon in a_RT_Data_Batiment.Espace_Tampon_Collection)
            {
                // Each buffer space is dispatched on its runtime type. The concrete RT classes are
                // tested first, so the extension branch only sees other implementations. An item
                // that matches none of the three tests is skipped without error.
                NORBEMEX_Data_Espace_Tampon espace_Tampon;
                if (rt_Espace_Tampon is RT_Data_Espace_Tampon_Solarise)
                {
                    // Rejects a solarised buffer space whose exterior-wall list is empty before
                    // any conversion work starts on it.
                    if ((rt_Espace_Tampon as IRT_Data_Espace_Tampon_Solarise).Paroi_Ext_ET_Collection.Count == 0)
                        throw new InputDataException("Un espace tampon solarisé doit posséder au moins un composant paroi extérieure d'espace tampon");
                    espace_Tampon = Convert_Data_Espace_Tampon_Solarise((RT_Data_Espace_Tampon_Solarise)rt_Espace_Tampon, masques, aCollect_Ori_Alpha, aCollect_Ori_Beta, mode_Calcul);
                    result.Espace_Tampon_Collection.Add(espace_Tampon);

                }// end if
                else if (rt_Espace_Tampon is RT_Data_Espace_Tampon_Non_Solarise)
                {
                    // Non-solarised buffer spaces need only their own data; no masks, orientations
                    // or mode are passed.
                    espace_Tampon = Convert_Dat_Espace_Tampon_Non_Solarisea((RT_Data_Espace_Tampon_Non_Solarise)rt_Espace_Tampon);
                    result.Espace_Tampon_Collection.Add(espace_Tampon);
                }//end if
                else if (rt_Espace_Tampon is IData_Espace_Tampon_Extension)
                {
                    // Extension objects are not copied into new instances: the object itself is
                    // cast to the engine type and added. A solarised one has its exterior-wall
                    // list replaced by a new list built from its RT walls, so any walls set on it
                    // beforehand are discarded.
                    if (rt_Espace_Tampon is IRT_Data_Espace_Tampon_Solarise)
                    {
                        if ((rt_Espace_Tampon as IRT_Data_Espace_Tampon_Solarise).Paroi_Ext_ET_Collection.Count == 0)
                            throw new InputDataException("Un espace tampon solarisé doit posséder au moins un composant paroi extérieure d'espace tampon");
                        espace_Tampon = rt_Espace_Tampon as NORBEMEX_Data_Espace_Tampon_Solarise;
                        (espace_Tampon as NORBEMEX_Data_Espace_Tampon_Solarise).Paroi_Ext_Espace_Tampon_Collection = new List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon>();

                        foreach (IRT_Data_Paroi_Opaque_Ext rt_paroi_ext in (rt_Espace_Tampon as IRT_Data_Espace_Tampon_Solarise).Paroi_Ext_ET_Collection)
                        {
                            // Only walls of type RT_Data_Paroi_Ext_ET are converted; other wall
                            // implementations in the list are dropped.
                            if (rt_paroi_ext is RT_Data_Paroi_Ext_ET)
                                (espace_Tampon as NORBEMEX_Data_Espace_Tampon_Solarise).Paroi_Ext_Espace_Tampon_Collection.Add(
                                    Convert_Data_Paroi_Ext_Espace_Tampon(rt_paroi_ext as RT_Data_Paroi_Ext_ET, masques, aCollect_Ori_Alpha, aCollect_Ori_Beta, mode_Calcul));
                        }//end foreach
                        result.Espace_Tampon_Collection.Add(espace_Tampon);
                    }//end if
                    else
                    {
                        espace_Tampon = rt_Espace_Tampon as NORBEMEX_Data_Espace_Tampon;
                        result.Espace_Tampon_Collection.Add(espace_Tampon);
                    }//end else
                }
            }//end foreach

            #region Construction des zones
            // A building with no zone raises InputDataException carrying the building, before any
            // zone or lift work begins.
            if (a_RT_Data_Batiment.Zone_Collection.Count == 0)
                throw new InputDataException("Un bâtiment doit contenir au moins une zone.", a_RT_Data_Batiment);
            // Ventilation indexes must be unique across the whole building. This pass finishes
            // over every zone before the first zone is converted, so a duplicate stops the
            // conversion while the result still holds no zone.
            HashSet<int> index_Ventilation = new HashSet<int>();
            foreach (RT_Data_Zone rt_Zone in a_RT_Data_Batiment.Zone_Collection)
            {
                foreach(IRT_Data_Ventilation_Mecanique Idm in rt_Zone.Ventilation_Mecanique_Collection)
                {
                    // Each ventilation is compared with every one read before it, across all zones
                    // in order.
                    if (!index_Ventilation.Add(Idm.Index))
                        throw new InputDataException("Toutes les ventilations mécaniques doivent avoir des identifiants différents");
                }
            }
            // Zones are converted in input order, each by a fresh service instance, using the
            // shared masks and orientation lists. The lift section below looks these converted
            // zones up by index.
            foreach (RT_Data_Zone rt_Zone in a_RT_Data_Batiment.Zone_Collection)
                result.Zone_Collection.Add(new Prepro_RT_Service().Convert_Data_Zone(rt_Zone, aRT_Data_Simu, masques, aCollect_Ori_Alpha, aCollect_Ori_Beta, aAltitude));
            #endregion

            #region Types et orientations de parois
            // The arrays are sized and filled from the lists here, after PV, buffer spaces and
            // zones have used them. Later changes to the lists do not reach the result.
            result.IBati_Ori.Alpha = new double[aCollect_Ori_Alpha.Count];
            result.IBati_Ori.Beta = new double[aCollect_Ori_Beta.Count];
            aCollect_Ori_Alpha.CopyTo(result.IBati_Ori.Alpha);
            aCollect_Ori_Beta.CopyTo(result.IBati_Ori.Beta);

            #endregion

            #region Conversion des ascenceurs

            // For each lift, every zone whose index appears in its C list gets a Zone_Connect.
            // Connections follow the order of the zone collection, not the order of C.
            foreach (RT2012.Data_RT2012.Entree.Bat.Data_RT_Ascenseur.RT_Data_Ascenseur RTascenseur in a_RT_Data_Batiment.Ascenseur_Collection)
            {
                List<Zone_Connect> zone_connect = new List<Zone_Connect>();
                foreach (RT_Data_Zone rt_zone in a_RT_Data_Batiment.Zone_Collection)
                {
                    if (RTascenseur.C.Contains(rt_zone.Index))
                    {
                        Zone_Connect zone = new Zone_Connect();
                        // Single throws if no converted zone carries this index, or if more than
                        // one does, so converted zones must keep unique RT indexes.
                        var zoneCOMETH = result.Zone_Collection.Single(n => n.Index == rt_zone.Index);
                        zone.Index = rt_zone.Index;
                        // Clone gives the connection its own copy of the mobility array.
                        zone.Mob_Zones = (double[])rt_zone.Typologie.Mobilite.Clone();
                        zone.Azone = zoneCOMETH.Azone;
                        // The peak occupant count uses the converted zone area read just above, so
                        // Azone must be set before this call.
                        zone.NbMaxOccupant = this.Calcul_nb_max(rt_zone, zone.Azone);
                        zone.Bv = this.Calcul_Bv(rt_zone.Usage);
                        zone.Masses_Utiles = new List<double>();
                        // Collects Q from every lift serving this zone, the current lift included,
                        // in lift collection order. Example: lift A with Q 630 serves zones 1 and
                        // 2, and lift B with Q 1000 serves zone 2. Zone 2 gets {630, 1000} in both
                        // lifts' connections, and zone 1 gets {630}.
                        foreach (RT2012.Data_RT2012.Entree.Bat.Data_RT_Ascenseur.RT_Data_Ascenseur rt_asus in a_RT_Data_Batiment.Ascenseur_Collection)
                        {
                            if (rt_asus.C.Contains(rt_zone.Index))
                            {
                                zone.Masses_Utiles.Add(rt_asus.Q);
                            }
                        }
                        // Only the two housing usages count as residential; every other usage,
                        // Residence_Etudiante included, gives false.
                        zone.IsResidentiel = (rt_zone.Usage == RT_Usage.Maison_individuelle || rt_zone.Usage == RT_Usage.Residentiel_collectif);
                        zone_connect.Add(zone);
                    }
                }
                // The lift converter receives only the zones this lift serves; a lift whose C
                // matches no zone gets an empty list.
                result.Ascenseur_Collection.Add(new Prepro_Asenceur_Service().Convert_Data(RTascenseur, zone_connect));
            }

            #endregion

            
            return result;
        }
        /// <summary>
        /// Returns a fixed per-usage constant, used as the Bv of lift zone connections. Several
        /// usages share a value; for example, Ecole_Primaire, Tribunal and Secondaire_partie_nuit
        /// all give 804.0, and Bureaux gives 924.0.
        /// </summary>
        private double Calcul_Bv(RT_Usage e_Usage)
        {
            double d = 0.0;

            switch (e_Usage)
            {
                case RT_Usage.Maison_individuelle:
                    d = 1582.4;
                    break;
                case RT_Usage.Creche_garderie_pouponniere:
                    d = 1731.9;
                    break;
                case RT_Usage.Centre_commercial_Magasin_ZI:
                    d = 4158.0;
                    break;
                case RT_Usage.Bureaux:
                    d = 924.0;
                    break;
                case RT_Usage.Ecole_Primaire:
                    d = 804.0;
                    break;
                case RT_Usage.Secondaire_partie_jour:
                    d = 1206.0;
                    break;
                case RT_Usage.Tribunal:
                    d = 804.0;
                    break;
                case RT_Usage.Universite:
                    d = 1608.0;
                    break;
                case RT_Usage.Gymnase_Municipal_Privee:
                    d = 980.0;
                    break;
                case RT_Usage.Secondaire_partie_nuit:
                    d = 804.0;
                    break;
                case RT_Usage.Residence_medicalisee:
                    d = 2190.0;
                    break;
                case RT_Usage.Occupation_Continue:
                    d = 402.0;
                    break;
                case RT_Usage.Gymnase_Sportif_Scolaire:
                    d = 2680.0;
                    break;
                case RT_Usage.Hopital_partie_jour:
                    d = 4380.0;
                    break;
                case RT_Usage.Hopital_partie_nuit:
                    d = 2920.0;
                    break;
                case RT_Usage.Hotel_1_etoile_partie_nuit:
                    d = 2920.0;
                    break;
                case RT_Usage.Hotel_1_2_etoile_partie_jour:
                    d = 2920.0;
                    break;
                case RT_Usage.Hotel_3_4_etoile_partie_jour:
                    d = 2920.0;
                    break;
                case RT_Usage.Hotel_3_etoile_partie_nuit:
                    d = 2920.0;
                    break;
                case RT_Usage.Hotel_2_etoile_partie_nuit:
                    d = 2920.0;
                    break;
                case RT_Usage.Hotel_4_etoile_partie_nuit:
                    d = 2920.0;
                    break;
                case RT_Usage.Industrie_3_87j_7j:
                    d = 2190.0;
                    break;
                case RT_Usage.Industrie_8_18:
                    d = 1040.0;
                    break;
                case RT_Usage.Restauration_1_Repas_Jour_5_7:
                    d = 510.0;
                    break;
                case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                    d = 402.0;
                    break;
                case RT_Usage.Restauration_2_Repas_Jour_6_7:
                    d = 1248.0;
                    break;
                case RT_Usage.Restauration_2_repas_Jour_7_7:
                    d = 1460.0;
                    break;
                case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                    d = 1206.0;
                    break;
                case RT_Usage.Restauration_continue:
                    d = 2190.0;
                    break;
                case RT_Usage.Aerogare:
                    d = 7665.0;
                    break;
                case RT_Usage.Residence_Etudiante:
                    d = 520.0;
                    break;
                // Unlisted usages fall back to 0.0 instead of raising an error.
                default:
                    d = 0.0;
                    break;
            }
            return d;
        }
        /// <summary>
        /// Computes the zone's peak occupant count. For each step i, it sums NoccZones[j,i] ×
        /// RatLoc[j] × PlocZones[j,i] over the RatLoc rows, keeps the largest sum and multiplies it
        /// by the zone area.
        /// </summary>
        private double Calcul_nb_max(RT_Data_Zone aRtZone, double aAzone)
        {

            double result = 0.0;
            double nb_occ_max = 0.0;
            // The profile arrays are cloned, so the zone's typology is only read. Both matrices
            // need at least RatLoc.Length rows and 8760 columns, or indexing throws.
            double[,] a_n_Occ = (double[,])aRtZone.Typologie.NoccZones.Clone();
            double[,] a_PLoc = (double[,])aRtZone.Typologie.PlocZones.Clone();
            float[] a_RatLoc = (float[])aRtZone.Typologie.RatLoc.Clone();
            // Example with two rows, RatLoc {0.5, 0.5}, Nocc {0.1, 0.2} and Ploc {1, 0.5} at one
            // step: 0.05 + 0.05 = 0.1. If that is the peak and Azone is 200, the result is 20.
            for (int i = 0; i < 8760; i++)
            {
                double n_occ = 0;
                for (int j = 0; j < a_RatLoc.Length; j++)
                {
                    n_occ += a_n_Occ[j, i]*a_RatLoc[j]*a_PLoc[j,i] ;
                }
                // The running maximum starts at 0, so if no step sums above zero the result is 0
                // whatever the area.
                if (n_occ > nb_occ_max)
                    nb_occ_max = n_occ;
            }
            result = aAzone * nb_occ_max;
            return result;
        }
        #region Espaceamnts tampon
        /// <summary>
        /// Converti les données d'entrée RT des EspTampon avant de instance du moteur COMETH
        /// </summary>
        internal COMETH_Data_Espace_Tampon_Non_Solarise Convert_Dat_Espace_Tampon_Non_Solarisea(RT_Data_Espace_Tampon_Non_Solarise aEspace_Tampon_Non_Solarise)
        {
            // Copies the index and b_et_ns, then rejects any b_et_ns below 0.1; exactly 0.1
            // passes. The check runs after the copy, but the exception means a rejected result
            // never leaves the method.
            COMETH_Data_Espace_Tampon_Non_Solarise result = new COMETH_Data_Espace_Tampon_Non_Solarise();
            result.Index = aEspace_Tampon_Non_Solarise.Index;
            result.b_et_ns = aEspace_Tampon_Non_Solarise.b_et_ns;

            if (aEspace_Tampon_Non_Solarise.b_et_ns < 0.1)
            {
                throw new InputDataException("la valeur de b_et_ns dans l'espace tampon non solarisé est inférieure à 0.1", aEspace_Tampon_Non_Solarise);
            }

            return result;
        }
        /// <summary>
        /// Converti les données d'entrée RT des EspTampon avant de instance du moteur COMETH
        /// </summary>
        internal COMETH_Data_Espace_Tampon_Solarise Convert_Data_Espace_Tampon_Solarise(RT_Data_Espace_Tampon_Solarise aEspace_Tampon_Solarise,
                                                                                        COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection,
                                                                                        List<double> aCollect_Ori_Alpha,
                                                                                        List<double> aCollect_Ori_Beta,
                                                                                        E_Mode_de_calcul aMode)
        {
            COMETH_Data_Espace_Tampon_Solarise result = new COMETH_Data_Espace_Tampon_Solarise();
            // Eight three-entry regulation tables are built fresh on each call and handed to the
            // result by reference, so no two buffer spaces share an array. In every table except
            // dTheta_ext_ouv, which stays at -6, the values rise by 2 per entry. At each position
            // fer2 < fer1 < ouv1 < ouv2, for example 22, 23, 25, 26 at the first entry.
            double[] a_beta_enh_ref = new double[]
			{          
				-6.000000,
				-6.000000,
				-6.000000,
			};
            double[] a_theta_seuil_ouv = new double[]	{
				8.00000,		
				10.00000,
				12.00000,
			};
            double[] a_thetaet_ouv1 = new double[]   // temp eet conseillée moyenne
			{
                25.00000,        
                27.00000,
                29.00000,
			};
            double[] a_thetaet_ouv2 = new double[]	 // temp eet conseillée haute
			{
                26.00000,
                28.00000,
                30.00000,
			};
            double[] a_thetaet_fer1 = new double[]   // temp eet conseillée moyenne
			{
				23.0000,
                25.0000,
                27.0000,
			};
            double[] a_thetaet_fer2 = new double[]  // temp eet conseillée basse
			{
				22.0000,
                24.0000,
                26.0000,
			};
            double[] a_theta_ipmlim_inf_os = new double[] // temp int conseillée
            {
                24.00,
                26.00,
                28.00,
            };
            double[] a_theta_ipmlim_sup_os = new double[] // temp int conseillée
            {
                26.00,
                28.00,
                30.00,
            };
            result.Ges_Reg_Espace_Tampon_Solarise.Theta_i_pm_limb = a_theta_ipmlim_inf_os;
            result.Ges_Reg_Espace_Tampon_Solarise.Theta_i_pm_limh = a_theta_ipmlim_sup_os;
            result.Ges_Reg_Espace_Tampon_Solarise.Thetaet_ouv1 = a_thetaet_ouv1;
            result.Ges_Reg_Espace_Tampon_Solarise.Thetaet_ouv2 = a_thetaet_ouv2;
            result.Ges_Reg_Espace_Tampon_Solarise.Thetaet_fer1 = a_thetaet_fer1;
            result.Ges_Reg_Espace_Tampon_Solarise.Thetaet_fer2 = a_thetaet_fer2;
            result.Ges_Reg_Espace_Tampon_Solarise.dTheta_ext_ouv = a_beta_enh_ref;
            result.Ges_Reg_Espace_Tampon_Solarise.Theta_ext_seuil_ouv = a_theta_seuil_ouv;

            // Protet_ext is true only for an exterior protection position, and Is_Protected only
            // for Oui. Surventilation, Vventc_lim 15.0 and Cm_et_surf 200.0 are fixed whatever the
            // input.
            result.Ges_Reg_Espace_Tampon_Solarise.Protet_ext = aEspace_Tampon_Solarise.Protet_ext == RT_Position_Protection.Exterieure;
            result.Ges_Reg_Espace_Tampon_Solarise.Is_Protected = aEspace_Tampon_Solarise.Is_Protected == RT_Oui_Non.Oui;
            result.Ges_Reg_Espace_Tampon_Solarise.Is_Surventilated = true;
            result.Ges_Reg_Espace_Tampon_Solarise.Vventc_lim = 15.0;
            result.Index = aEspace_Tampon_Solarise.Index;
            result.A_et = aEspace_Tampon_Solarise.A_et;
            result.Cm_et_surf = 200.0;
            result.Httfet = aEspace_Tampon_Solarise.Httfet;
            result.Uet_pb = aEspace_Tampon_Solarise.Uet_pb;
            result.Volet = aEspace_Tampon_Solarise.Volet;
            // Qv_et_base takes the entered value only when its definition is Valeur_Saisie;
            // otherwise it is set to A_et, so an A_et of 12 gives a Qv_et_base of 12.
            if (aEspace_Tampon_Solarise.Def_Qv_et_base == E_Definition_Qv_et_base.Valeur_Saisie) result.Qv_et_base = aEspace_Tampon_Solarise.Qv_et_base;
            else result.Qv_et_base = aEspace_Tampon_Solarise.A_et;
            // Raises InputDataException carrying the buffer space when its exterior-wall list is
            // empty.
            if (aEspace_Tampon_Solarise.Paroi_Ext_ET_Collection.Count == 0)
                throw new InputDataException("Un espace tampon solarisé doit possèder au moins une paroi extérieure", aEspace_Tampon_Solarise);
            foreach (IRT_Data_Paroi_Opaque_Ext rt_paroi_ext in aEspace_Tampon_Solarise.Paroi_Ext_ET_Collection)
            {
                // Walls that are not RT_Data_Paroi_Ext_ET are skipped, so passing the count check
                // above does not guarantee a non-empty converted collection.
                if (rt_paroi_ext as RT_Data_Paroi_Ext_ET != null)
                    result.Paroi_Ext_Espace_Tampon_Collection.Add(Convert_Data_Paroi_Ext_Espace_Tampon(rt_paroi_ext as RT_Data_Paroi_Ext_ET, aCollect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aMode));
            }//end foreach
            return result;
        }
        /// <summary>
        /// Converti les données d'entrée RT des ParAutres
        /// </summary>
        internal NORBEMEX_Data_Paroi_Ext_Espace_Tampon Convert_Data_Paroi_Ext_Espace_Tampon(RT_Data_Paroi_Ext_ET aParoi_Ext_Espace_Tampon,
                                                                                                COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection,
                                                                                                List<double> aCollect_Ori_Alpha,
                                                                                                List<double> aCollect_Ori_Beta, E_Mode_de_calcul aMode)
        {
            // Masks are converted only when a mask collection is given; with null, Id_Mas stays
            // null.
            NORBEMEX_Data_Paroi_Ext_Espace_Tampon result = new COMETH_Data_Paroi_Ext_Espace_Tampon();
            int[] a_id_mas = null;
            if (aCollect_COMETH_Data_Masque_Collection != null)
                a_id_mas = new PreproRTServiceMasque().Convert_Data_Masque(aCollect_COMETH_Data_Masque_Collection, aParoi_Ext_Espace_Tampon.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aParoi_Ext_Espace_Tampon.Alpha, aParoi_Ext_Espace_Tampon.Beta, aMode);
            
            // Id_Ori is the value FindOrientation returns for the wall's Alpha and Beta against
            // the shared orientation lists. Alpha itself is not copied to the result, while Beta
            // is.
            result.Id_Ori = new Outils_Data().FindOrientation(aParoi_Ext_Espace_Tampon.Alpha, aParoi_Ext_Espace_Tampon.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            result.Id_Mas = a_id_mas;
            result.Aue = aParoi_Ext_Espace_Tampon.Aue;
            result.Beta = aParoi_Ext_Espace_Tampon.Beta;
            result.Rouv_max = aParoi_Ext_Espace_Tampon.Rouv_max;
            result.Uue = aParoi_Ext_Espace_Tampon.Uue;
            result.Swe_ap = aParoi_Ext_Espace_Tampon.Swe_ap;
            result.Swe_sp = aParoi_Ext_Espace_Tampon.Swe_sp;
            result.Tle_ap = aParoi_Ext_Espace_Tampon.Tle_ap;
            result.Tle_sp = aParoi_Ext_Espace_Tampon.Tle_sp;
            return result;
        }
        #endregion
        #endregion RT -> COMETH
    }
}
