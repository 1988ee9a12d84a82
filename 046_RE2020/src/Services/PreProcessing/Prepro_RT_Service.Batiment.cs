/*
 * Converts one building of the RT input model into the COMETH calculation model, and throws
 * InputDataException when the input is inconsistent. Convert_Data_Batiment drives the work. It
 * creates one mask collection for the building and passes it, with the caller's orientation lists,
 * to every PV sensor, solarised buffer space wall and zone conversion, so they all fill the same
 * mask and orientation tables. Zones are converted before lifts and escalators, because the
 * connected-zone records for those read each converted zone's Azone. The orientation lists are
 * copied into the building only after all of these conversions have run.
 */
using RE2020.Core;
using System;
using System.Collections.Generic;
using System.Linq;
using RE2020.Core.Engine;
using RE2020.Core.Enums;

namespace RE2020.Services.PreProcessing
{
    /// <summary>
    /// Service de conversion métier RT -> métier A2.2
    /// </summary>
    partial class  Prepro_RT_Service: COMETH_Objet
    {
        /// <summary>
        /// Maps a generic GPM type to the venetian-blind GPM enum. Only Sun_Tracking,
        /// Manuel_Lame_Fixe, Automatique_45 and Toujours_Ferme are accepted; any other value throws
        /// InputDataException.
        /// </summary>
        private E_Type_GPM_SV GetTypeGPM_SV(E_Type_GPM type_GPM)
        {
            // This initial value is never returned as such: each matching case overwrites it, and
            // every other case throws.
            E_Type_GPM_SV Type_GPM_SV = E_Type_GPM_SV.Toujours_Ferme;

            switch (type_GPM)
            {
                case E_Type_GPM.Sun_Tracking:
                    Type_GPM_SV = E_Type_GPM_SV.Sun_Tracking;
                    break;
                case E_Type_GPM.Manuel_Lame_Fixe:
                    Type_GPM_SV = E_Type_GPM_SV.Manuel_Lame_Fixe;
                    break;
                case E_Type_GPM.Automatique_45:
                    Type_GPM_SV = E_Type_GPM_SV.Automatique_45;
                    break;
                case E_Type_GPM.Toujours_Ferme:
                    Type_GPM_SV = E_Type_GPM_SV.Toujours_Ferme;
                    break;
                default:
                    throw new InputDataException("Type de GPM ne correspond pas au type d'un store venitien ");
            }

            return Type_GPM_SV;
        }

        /// <summary>
        /// Same scheme as GetTypeGPM_SV, but for the SE_V enum. It accepts Automatique,
        /// Manuel_Motorisee, Manuel_Non_Motorisee and Toujours_Ferme, and throws for anything else,
        /// including the blind-specific values such as Sun_Tracking.
        /// </summary>
        private E_Type_GPM_SE_V GetTypeGPM_SE_V(E_Type_GPM type_GPM)
        {
            E_Type_GPM_SE_V Type_GPM_SE_V = E_Type_GPM_SE_V.Toujours_Ferme;

            switch (type_GPM)
            {
                case E_Type_GPM.Automatique:
                    Type_GPM_SE_V = E_Type_GPM_SE_V.Automatique;
                    break;
                case E_Type_GPM.Manuel_Motorisee:
                    Type_GPM_SE_V = E_Type_GPM_SE_V.Manuel_Motorisee;
                    break;
                case E_Type_GPM.Manuel_Non_Motorisee:
                    Type_GPM_SE_V = E_Type_GPM_SE_V.Manuel_Non_Motorisee;
                    break;
                case E_Type_GPM.Toujours_Ferme:
                    Type_GPM_SE_V = E_Type_GPM_SE_V.Toujours_Ferme;
                    break;
                default:
                    throw new InputDataException("Type de GPM incohérent");
            }

            return Type_GPM_SE_V;
        }

       

        /// <summary>
        /// Converti toutes les données du batiment (valeur par défaut)
        /// </summary>
        /// <param name="aRT_Data_Projet"></param>
        /// <param name="aRT_Data_Batiment"></param>
        /// <returns></returns>
        internal   COMETH_Data_Batiment Convert_Data_Batiment(RT_Data_Sortie_Projet aRT_Data_Projet_Sortie,RT_Data_Projet a_RT_Data_Projet, RT_Data_Batiment a_RT_Data_Batiment, RT_Data_Simu aRT_Data_Simu, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, E_Classe_Altitude aAltitude)
        {
            COMETH_Data_Batiment lF_Data_Batiment = new COMETH_Data_Batiment();

            #region Paramètres et infos A2.2

            //Numéro du batiment
            lF_Data_Batiment.Index = a_RT_Data_Batiment.Index;

            // The calculation mode is passed on to every mask conversion below, through the PV
            // sensor, buffer space wall and zone converters.
            E_Mode_de_calcul mode_calcul = aRT_Data_Simu.Mode_Calcul_RT;

            String departement = aRT_Data_Simu.Departement.ToString();
            #endregion

            //control
            if (a_RT_Data_Batiment.RatENR_rdch > 1 || a_RT_Data_Batiment.RatENR_rdch < 0)
            {
                // The bounds are inclusive: 0 and 1 pass, while 1.2 or -0.01 throw, with the
                // building and the property name attached to the exception.
                throw new InputDataException("Batiment: la valeur de la part renouvelable du réseau urbain de chaleur RatENR_rdch doit être comprise entre 0 et 1."
                    , a_RT_Data_Batiment
                    , nameof(a_RT_Data_Batiment.RatENR_rdch));
            }

            //Chargement des masques du bâtiment
            COMETH_Data_Masque_Collection lSC_Batimment_Data_Masque_Collection = new COMETH_Data_Masque_Collection();
            // The building's mask collection is created here, before any component is converted.
            // Every converter below that takes it appends the masks it finds, so the building ends
            // up holding the masks of all its PV sensors, walls and zones.
            lF_Data_Batiment.Masque_Collection = lSC_Batimment_Data_Masque_Collection;


            #region Conversion de PV_install
            // The hierarchy is rebuilt from the inside out. Each sensor is converted and added to
            // its inverter, each inverter to its installation, and each installation to the
            // building, so the order of each input list is kept.
            foreach (RT_Data_PV_install local_RT_Data_PV_install in  a_RT_Data_Batiment.PV_install_Collection )
            {
                COMETH_Data_PV_install local_Data_PV_install = Convert_Data_PV_install(local_RT_Data_PV_install);
                foreach (RT_Data_Onduleur_PV local_Onduleur_PV in local_RT_Data_PV_install.Onduleur_PV_Collection)
                {
                    COMETH_Data_Onduleur_PV local_Data_Onduleur_PV = Convert_Data_Onduleur_PV(local_Onduleur_PV);
                    foreach (RT_Data_Capteur_PV local_Capteur_PV in local_Onduleur_PV.Capteur_PV_Collection)
                    {
                        COMETH_Data_Capteur_PV local_Data_Capteur_PV = Convert_Data_Capteur_PV(local_Capteur_PV, lSC_Batimment_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, mode_calcul );
                        local_Data_Onduleur_PV.DataCapteursPV.Add(local_Data_Capteur_PV);
                    }
                    local_Data_PV_install.DataOnduleurPV.Add(local_Data_Onduleur_PV);
                }


                lF_Data_Batiment.PV_install_Collection.Add(local_Data_PV_install);
            }
            #endregion

            #region Conversion des espaces tampons 
            // Buffer spaces are dispatched on their runtime type. The RT solarised and
            // non-solarised classes go through their dedicated converters. Extension objects are
            // added to the building directly. An object matching none of these types is silently
            // skipped.
            foreach (IRT_Data_Espace_Tampon local_RT_Data_Espace_Tampon in a_RT_Data_Batiment.Espace_Tampon_Collection )
            {
                // This check repeats the "at least one wall" rule that
                // Convert_Data_Espace_Tampon_Solarise also enforces. Because it runs first, this
                // message is the one reported.
                if (local_RT_Data_Espace_Tampon is RT_Data_Espace_Tampon_Solarise)
                {
                    if ((local_RT_Data_Espace_Tampon as IRT_Data_Espace_Tampon_Solarise).Paroi_Ext_ET_Collection.Count == 0)
                    {
                        throw new InputDataException("Un espace tampon solarisé doit posséder au moins un composant paroi extérieure d'espace tampon");
                    }
                    COMETH_Data_Espace_Tampon_Solarise local_Espace_Tampon_Solarise = Convert_Data_Espace_Tampon_Solarise(local_RT_Data_Espace_Tampon as RT_Data_Espace_Tampon_Solarise, lSC_Batimment_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, mode_calcul);
                    lF_Data_Batiment.Espace_Tampon_Collection.Add(local_Espace_Tampon_Solarise);
                }
                else if (local_RT_Data_Espace_Tampon is RT_Data_Espace_Tampon_Non_Solarise)
                {
                    COMETH_Data_Espace_Tampon_Non_Solarise local_Espace_Tampon_Non_Solarise = Convert_Dat_Espace_Tampon_Non_Solarisea(local_RT_Data_Espace_Tampon as RT_Data_Espace_Tampon_Non_Solarise);
                    lF_Data_Batiment.Espace_Tampon_Collection.Add(local_Espace_Tampon_Non_Solarise);
                }
                else if (local_RT_Data_Espace_Tampon is IData_Espace_Tampon_Extension)
                {
                    {
                        // Extension buffer spaces are not converted into new objects. The input
                        // object itself is added to the building, after its wall list has been
                        // rebuilt from the RT walls.
                        if (local_RT_Data_Espace_Tampon is IRT_Data_Espace_Tampon_Solarise)
                        {
                            if ((local_RT_Data_Espace_Tampon as IRT_Data_Espace_Tampon_Solarise).Paroi_Ext_ET_Collection.Count == 0)
                            {
                                throw new InputDataException("Un espace tampon solarisé doit posséder au moins un composant paroi extérieure d'espace tampon");
                            }

                            // The wall list assigned next replaces any list the object already
                            // held, so only walls converted in this loop remain.
                            NORBEMEX_Data_Espace_Tampon local_Espace_Tampon_Local_Convert =
                                (local_RT_Data_Espace_Tampon as NORBEMEX_Data_Espace_Tampon_Solarise);

                            (local_Espace_Tampon_Local_Convert as NORBEMEX_Data_Espace_Tampon_Solarise).Paroi_Ext_Espace_Tampon_Collection = new List<NORBEMEX_Data_Paroi_Ext_Espace_Tampon>();
                            // Walls that are not RT_Data_Paroi_Ext_ET are skipped. A space whose
                            // walls are all of another type therefore passes the count check but
                            // ends up with an empty list.
                            foreach (IRT_Data_Paroi_Opaque_Ext Espace_Tampon_Solarise_Paroi in (local_RT_Data_Espace_Tampon as IRT_Data_Espace_Tampon_Solarise).Paroi_Ext_ET_Collection)
                            {
                                if (Espace_Tampon_Solarise_Paroi is RT_Data_Paroi_Ext_ET)
                                {
                                    (local_Espace_Tampon_Local_Convert as NORBEMEX_Data_Espace_Tampon_Solarise).Paroi_Ext_Espace_Tampon_Collection.Add(Convert_Data_Paroi_Ext_Espace_Tampon(Espace_Tampon_Solarise_Paroi as RT_Data_Paroi_Ext_ET, lSC_Batimment_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, mode_calcul));
                                }
                            }

                            lF_Data_Batiment.Espace_Tampon_Collection.Add(local_Espace_Tampon_Local_Convert);

                        }
                        else if (local_RT_Data_Espace_Tampon is IData_Espace_Tampon_Extension)
                        {
                            // A non-solarised extension space needs no conversion and is added as
                            // it stands.
                            NORBEMEX_Data_Espace_Tampon local_Espace_Tampon_Local_Convert = (local_RT_Data_Espace_Tampon as NORBEMEX_Data_Espace_Tampon);

                            lF_Data_Batiment.Espace_Tampon_Collection.Add(local_Espace_Tampon_Local_Convert);
                        }
                    }
                }
            }
            #endregion

            #region Conversion des zones
            // An empty zone list is rejected before the ventilation check, so a building without
            // zones fails here.
            if (a_RT_Data_Batiment.Zone_Collection.Count == 0)
            {
                throw new InputDataException("Un bâtiment doit contenir au moins une zone."
                   , a_RT_Data_Batiment);
            }

            var verificationIndexVentMeca = new HashSet<int>();
            // Each ventilation index is compared with every one listed before it, in the order
            // zones and their ventilations are listed.
            foreach (RT_Data_Zone local_RT_Data_Zone in a_RT_Data_Batiment.Zone_Collection)
            {
                foreach (IRT_Data_Ventilation_Mecanique local_RT_Data_VentilationMecanique in local_RT_Data_Zone.Ventilation_Mecanique_Collection)
                {
                    // HashSet.Add returns false when the index is already present. For example,
                    // zone 1 with ventilations 4 and 5, then zone 2 with ventilation 4, throws on
                    // the third one.
                    if (!verificationIndexVentMeca.Add(local_RT_Data_VentilationMecanique.Index))
                    {
                        throw new InputDataException("Toutes les ventilations mécaniques doivent avoir des identifiants différents");
                    }
                }
            }


            foreach (RT_Data_Zone local_RT_Data_Zone in a_RT_Data_Batiment.Zone_Collection )
            {

                // Each zone is converted by a fresh service instance. The building's mask
                // collection and orientation lists are still passed in, so those tables are shared
                // with the conversions above.
                COMETH_Data_Zone local_COMETH_Data_Zone = new Prepro_RT_Service().Convert_Data_Zone(aRT_Data_Projet_Sortie,local_RT_Data_Zone, aRT_Data_Simu , lSC_Batimment_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta,  aAltitude);
                lF_Data_Batiment.Zone_Collection.Add(local_COMETH_Data_Zone);
            }

            #endregion

            //Liste des orientations du batiment
            lF_Data_Batiment.IBati_Ori.Alpha = new double[aCollect_Ori_Alpha.Count];
            // The arrays are sized from the lists' counts at this point, after all conversions
            // have run, so they capture every orientation the lists hold once zones and walls are
            // done.
            lF_Data_Batiment.IBati_Ori.Beta = new double[aCollect_Ori_Beta.Count];
            aCollect_Ori_Alpha.CopyTo(lF_Data_Batiment.IBati_Ori.Alpha);
            aCollect_Ori_Beta.CopyTo(lF_Data_Batiment.IBati_Ori.Beta);

            //des zones
            foreach (RT_Data_Ascenseur ascenseur in a_RT_Data_Batiment.Ascenseur_Collection)
            {
                // For each lift, one Zone_Connect is built per zone whose index appears in the
                // lift's C list. Zones are visited in building order, not in the order of C.
                List<Zone_Connect> connects = new List<Zone_Connect>();
                foreach (RT_Data_Zone rt_Zone in a_RT_Data_Batiment.Zone_Collection)
                {
                    if (ascenseur.C.Contains(rt_Zone.Index))
                    {
                        Zone_Connect zone_Connect = new Zone_Connect();
                        
                        // Single requires exactly one converted zone with this index. It throws if
                        // the converted collection has none or several, for example when two RT
                        // zones share an index.
                        COMETH_Data_Zone cz = lF_Data_Batiment.Zone_Collection.Single(n => n.Index == rt_Zone.Index);
                        zone_Connect.Index = rt_Zone.Index;
                        // The mobility array is cloned, so later changes to the Zone_Connect do
                        // not reach the RT typology.
                        zone_Connect.Mob_Zones = (double[])rt_Zone.Typologie.Mobilite.Clone();
                        zone_Connect.Azone = cz.Azone;
                        // The maximum occupancy is computed from the converted zone's Azone, which
                        // is why zones are converted before lifts.
                        zone_Connect.NbMaxOccupant = Calcul_nb_max(rt_Zone, zone_Connect.Azone);
                        zone_Connect.Bv = Calcul_Bv(rt_Zone.Usage);
                        zone_Connect.Masses_Utiles = new List<double>();
                        // Masses_Utiles gathers the Q of every lift serving this zone, including
                        // the current one. For example, if zone 3 is served by lift A with Q=630
                        // and lift B with Q=1000, the list is [630, 1000] in each of their records
                        // for zone 3.
                        foreach (RT_Data_Ascenseur ascenseur2 in a_RT_Data_Batiment.Ascenseur_Collection)
                        {
                            if (ascenseur2.C.Contains(rt_Zone.Index))
                            {
                                zone_Connect.Masses_Utiles.Add(ascenseur2.Q);
                            }
                        }


                        // Only individual houses and collective housing count as residential.
                        // Every other usage gives false.
                        zone_Connect.IsResidentiel = rt_Zone.Usage == RT_Usage.Maison_individuelle ||
                                                     rt_Zone.Usage == RT_Usage.Residentiel_collectif;

                        connects.Add(zone_Connect);
                    }
                }
                lF_Data_Batiment.Ascenseur_Collection.Add(
                    new Prepro_Asenceur_Service().Convert_Data(ascenseur,connects));
            }

            // Escalators use the same zone matching as lifts, but their Zone_Connect records get
            // no Masses_Utiles list.
            foreach (RT_Data_Escalator escalator in a_RT_Data_Batiment.Escalator_Collection)
            {
                List<Zone_Connect> connects = new List<Zone_Connect>();
                foreach (RT_Data_Zone rt_Zone in a_RT_Data_Batiment.Zone_Collection)
                {
                    if (escalator.C.Contains(rt_Zone.Index))
                    {
                        Zone_Connect zone_Connect = new Zone_Connect();
                        
                        // As for lifts, exactly one converted zone must carry this index,
                        // otherwise Single throws.
                        COMETH_Data_Zone cz = lF_Data_Batiment.Zone_Collection.Single(n => n.Index == rt_Zone.Index);
                        zone_Connect.Index = rt_Zone.Index;
                        zone_Connect.Mob_Zones = (double[])rt_Zone.Typologie.Mobilite.Clone();
                        zone_Connect.Azone = cz.Azone;
                        zone_Connect.NbMaxOccupant = Calcul_nb_max(rt_Zone, zone_Connect.Azone);
                        zone_Connect.Bv = Calcul_Bv(rt_Zone.Usage);
                        zone_Connect.IsResidentiel = rt_Zone.Usage == RT_Usage.Maison_individuelle ||
                                                     rt_Zone.Usage == RT_Usage.Residentiel_collectif;

                        connects.Add(zone_Connect);
                    }
                }
                lF_Data_Batiment.Escalator_Collection.Add(
                    new Prepro_Escalator_Service().Convert_Data(escalator, connects));
            }

            return lF_Data_Batiment;
        }

        /// <summary>
        /// Returns a fixed constant for each usage. Both gymnasium usages share 2680. Any usage not
        /// listed, Maison_individuelle among them, gets 0, so a lift or escalator connected only to
        /// such zones receives Bv = 0.
        /// </summary>
        private double Calcul_Bv(RT_Usage e_Usage)
        {
            double local_Bv = 0.0;
            switch (e_Usage)
            {
                case RT_Usage.Residentiel_collectif:
                    local_Bv = 1582.4;
                    break;
                case RT_Usage.Bureaux:
                    local_Bv = 1731.9;
                    break;
                case RT_Usage.Centre_commercial_Magasin_ZI:
                    local_Bv = 4158.0;
                    break;
                case RT_Usage.Creche_garderie_pouponniere:
                    local_Bv = 924.0;
                    break;
                case RT_Usage.Ecole_Primaire:
                    local_Bv = 804.0;
                    break;
                case RT_Usage.Secondaire_partie_jour:
                    local_Bv = 1206;
                    break;
                case RT_Usage.Universite:
                    local_Bv = 1608;
                    break;
                case RT_Usage.Mediatheque:
                    local_Bv = 1608;
                    break;
                case RT_Usage.Residence_Medicalisee:
                    local_Bv = 2190;
                    break;
                case RT_Usage.Vestiaires:
                    local_Bv = 402;
                    break;
                case RT_Usage.Gymnase_municipal_scolaire:
                case RT_Usage.Gymnase_salle_de_sport_prive:
                    local_Bv = 2680;
                    break;
                case RT_Usage.Hopital_partie_jour:
                    local_Bv = 4380;
                    break;
                case RT_Usage.Hopital_partie_nuit:
                    local_Bv = 2920;
                    break;
                case RT_Usage.Hotel_0_1_2_etoile_partie_nuit:
                    local_Bv = 2920;
                    break;
                case RT_Usage.Hotel_0_1_2_etoile_partie_jour:
                    local_Bv = 2920;
                    break;
                case RT_Usage.Hotel_3_4_5_etoile_partie_jour:
                    local_Bv = 2920;
                    break;
                case RT_Usage.Hotel_3_4_5_etoile_partie_nuit:
                    local_Bv = 2920;
                    break;
                case RT_Usage.Industrie_3_87j_7j:
                    local_Bv = 2190;
                    break;
                case RT_Usage.Industrie_8_18:
                    local_Bv = 1040;
                    break;
                case RT_Usage.Restauration_1_Repas_Jour_5_7:
                    local_Bv = 510;
                    break;
                case RT_Usage.Restauration_Scolaire_1_Repas_Jour_5_7:
                    local_Bv = 402;
                    break;
                case RT_Usage.Restauration_2_Repas_Jour_6_7:
                    local_Bv = 1248;
                    break;
                case RT_Usage.Restauration_2_repas_Jour_7_7:
                    local_Bv = 1460;
                    break;
                case RT_Usage.Restauration_Scolaire_3_Repas_Jour_5_7:
                    local_Bv = 1206;
                    break;
                case RT_Usage.Restauration_continue:
                    local_Bv = 2190;
                    break;
                case RT_Usage.Aerogare:
                    local_Bv = 7665;
                    break;
                default:
                    local_Bv = 0;
                    break;
            }


            return local_Bv;
        }

        /// <summary>
        /// Finds the peak, over the 8760 columns j of the typology arrays, of the sum over rows i
        /// of NoccZones[i,j] × RatLoc[i] × PlocZones[i,j], then scales that peak by the zone area.
        /// </summary>
        private double Calcul_nb_max(RT_Data_Zone aRtZone, double aAzone)
        {
            double local_Nb_Max = 0.0;
            // The arrays are cloned before being read, so this method cannot change the shared
            // typology. NoccZones and PlocZones need at least RatLoc.Length rows and 8760 columns,
            // or indexing throws.
            var lNoccZones = (double[,])aRtZone.Typologie.NoccZones.Clone();
            var lPlocZones = (double[,])aRtZone.Typologie.PlocZones.Clone();
            var lRatLoc = (float[])aRtZone.Typologie.RatLoc.Clone();

            // Worked example: with RatLoc = {0.5, 0.5}, and at column j NoccZones = {0.1, 0.2} and
            // PlocZones = {1, 1}, the sum is 0.05 + 0.1 = 0.15. If that is the peak and aAzone =
            // 100, the result is 15.
            for (int j = 0; j < 8760; j++)
            {
                double occZones = 0;
                for (int i = 0; i < lRatLoc.Length; i++)
                {
                    occZones += lNoccZones[i, j] * lRatLoc[i] * lPlocZones[i, j];
                }

                // The running peak starts at 0, so an empty RatLoc, or sums that are never
                // positive, give a result of 0.
                if (occZones > local_Nb_Max)
                {
                    local_Nb_Max = occZones;
                }
            }



            return aAzone * local_Nb_Max;
        }

        /// <summary>
        /// Copies the index and the b_et_ns coefficient of a non-solarised buffer space. A b_et_ns
        /// of exactly 0.1 is accepted, while 0.09 throws. The object built so far is discarded when
        /// the exception is thrown.
        /// </summary>
        internal COMETH_Data_Espace_Tampon_Non_Solarise Convert_Dat_Espace_Tampon_Non_Solarisea(RT_Data_Espace_Tampon_Non_Solarise aEspace_Tampon_Non_Solarise)
        {
            COMETH_Data_Espace_Tampon_Non_Solarise lF_Data_Espace_Tampon_Non_Solarise = new COMETH_Data_Espace_Tampon_Non_Solarise();

            //Index de l«espace tampon non soalrisé
            lF_Data_Espace_Tampon_Non_Solarise.Index = aEspace_Tampon_Non_Solarise.Index;

            //b_et_ns
            lF_Data_Espace_Tampon_Non_Solarise.b_et_ns = aEspace_Tampon_Non_Solarise.b_et_ns;
            if (aEspace_Tampon_Non_Solarise.b_et_ns < 0.1)
            {
                throw new InputDataException("la valeur de b_et_ns dans l'espace tampon non solarisé est inférieure à 0.1"
                    , aEspace_Tampon_Non_Solarise);
            }

            return lF_Data_Espace_Tampon_Non_Solarise;
        }

        /// <summary>
        /// Builds a solarised buffer space. Its regulation settings are fixed defaults; only the
        /// protection flags come from the input. Geometry and coefficients are copied from the RT
        /// object, and each RT wall is converted with the shared mask and orientation tables.
        /// </summary>
        internal COMETH_Data_Espace_Tampon_Solarise Convert_Data_Espace_Tampon_Solarise(RT_Data_Espace_Tampon_Solarise aEspace_Tampon_Solarise
            , COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection
            , List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta
            , E_Mode_de_calcul aMode)
        {
            COMETH_Data_Espace_Tampon_Solarise lF_Data_Espace_Tampon_Solarise = new COMETH_Data_Espace_Tampon_Solarise();

            #region Valeur par défaut
            // Each default array holds three values. They are assigned by reference to the
            // regulation object, and a new set is allocated on every call, so spaces never share
            // these arrays.
            double[] dTheta_ext_ouv = { -6.0, -6.0, -6.0 };
            double[] Theta_ext_seuil_ouv = { 8.0, 10.0, 12.0 };

            double[] Thetaet_ouv1 = { 25.0, 27.0, 29.0 };
            double[] Thetaet_ouv2 = { 26.0, 28.0, 30.0 };
            double[] Thetaet_fer1 = { 23.0, 25.0, 27.0 };
            double[] Thetaet_fer2 = { 22.0, 24.0, 26.0 };
            double[] Theta_i_pm_limb = { 24.0, 26.0, 28.0 };
            double[] Theta_i_pm_limh = { 26.0, 28.0, 30.0 };


            lF_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Theta_i_pm_limb = Theta_i_pm_limb;
            lF_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Theta_i_pm_limh = Theta_i_pm_limh;
            lF_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Thetaet_ouv1 = Thetaet_ouv1;
            lF_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Thetaet_ouv2 = Thetaet_ouv2;
            lF_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Thetaet_fer1 = Thetaet_fer1;
            lF_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Thetaet_fer2 = Thetaet_fer2;
            lF_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.dTheta_ext_ouv = dTheta_ext_ouv;
            lF_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Theta_ext_seuil_ouv = Theta_ext_seuil_ouv;

            // Protet_ext is true only for an exterior protection position, and Is_Protected only
            // for Oui. Every other enum value maps to false.
            lF_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Protet_ext = aEspace_Tampon_Solarise.Protet_ext == RT_Position_Protection.Exterieure ? true : false;
            lF_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Is_Protected = aEspace_Tampon_Solarise.Is_Protected == RT_Oui_Non.Oui ? true : false;
            lF_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Is_Surventilated = true;
            lF_Data_Espace_Tampon_Solarise.Ges_Reg_Espace_Tampon_Solarise.Vventc_lim = 15.0;

            #endregion

            //L'index (unique pour la ET solarisée)
            lF_Data_Espace_Tampon_Solarise.Index = aEspace_Tampon_Solarise.Index;
            lF_Data_Espace_Tampon_Solarise.A_et = aEspace_Tampon_Solarise.A_et;
            // The surface thermal mass is always set to 200 here; no input field feeds it.
            lF_Data_Espace_Tampon_Solarise.Cm_et_surf = 200.0;
            lF_Data_Espace_Tampon_Solarise.Httfet = aEspace_Tampon_Solarise.Httfet;
            lF_Data_Espace_Tampon_Solarise.Uet_pb = aEspace_Tampon_Solarise.Uet_pb;
            lF_Data_Espace_Tampon_Solarise.Coef_b_et = aEspace_Tampon_Solarise.b_et_solarise;
            lF_Data_Espace_Tampon_Solarise.Volet = aEspace_Tampon_Solarise.Volet;


            //On crée la valeur par défaut
            if (aEspace_Tampon_Solarise.Def_Qv_et_base == E_Definition_Qv_et_base.Valeur_Saisie)
            {
                lF_Data_Espace_Tampon_Solarise.Qv_et_base = aEspace_Tampon_Solarise.Qv_et_base;
            }
            else
            {
                lF_Data_Espace_Tampon_Solarise.Qv_et_base = aEspace_Tampon_Solarise.A_et;
            }

            // This check comes after the scalar fields are filled. An input without walls still
            // throws, and the partly built object is dropped.
            if (aEspace_Tampon_Solarise.Paroi_Ext_ET_Collection.Count == 0)
            {
                throw new InputDataException("Un espace tampon solarisé doit possèder au moins une paroi extérieure"
                    , aEspace_Tampon_Solarise);
            }
            foreach (IRT_Data_Paroi_Opaque_Ext Espace_Tampon_Solarise_Paroi in aEspace_Tampon_Solarise.Paroi_Ext_ET_Collection)
            {
                // Walls of any other type are skipped without error.
                if (Espace_Tampon_Solarise_Paroi is RT_Data_Paroi_Ext_ET)
                {
                    lF_Data_Espace_Tampon_Solarise.Paroi_Ext_Espace_Tampon_Collection.Add(Convert_Data_Paroi_Ext_Espace_Tampon(Espace_Tampon_Solarise_Paroi as RT_Data_Paroi_Ext_ET, aCollect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aMode));
                }
            }

            return lF_Data_Espace_Tampon_Solarise;
        }

        /// <summary>
        /// Converts one buffer space exterior wall. Masks are converted only when a mask collection
        /// is supplied; otherwise Id_Mas stays null. The orientation index is always looked up from
        /// the wall's Alpha and Beta in the shared orientation lists.
        /// </summary>
        internal NORBEMEX_Data_Paroi_Ext_Espace_Tampon Convert_Data_Paroi_Ext_Espace_Tampon(RT_Data_Paroi_Ext_ET aParoi_Ext_Espace_Tampon
            , COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection
            , List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta
            , E_Mode_de_calcul aMode)
        {
            // A COMETH wall is created but typed as its NORBEMEX base. This lets the result be
            // returned to both the COMETH and the extension buffer space paths.
            NORBEMEX_Data_Paroi_Ext_Espace_Tampon lF_Data_Paroi_Ext_Espace_Tampon = new COMETH_Data_Paroi_Ext_Espace_Tampon();

            //Gestion du masque//
            int[] lF_Idm = null;
            if (aCollect_COMETH_Data_Masque_Collection != null)
            {
                PreproRTServiceMasque lF_Conversion_Service = new PreproRTServiceMasque();
                // The returned indices point into the shared mask collection, which this call
                // appends to for the wall's own masks.
                lF_Idm = lF_Conversion_Service.Convert_Data_Masque(aCollect_COMETH_Data_Masque_Collection, aParoi_Ext_Espace_Tampon.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aParoi_Ext_Espace_Tampon.Alpha, aParoi_Ext_Espace_Tampon.Beta, aMode);
            }
            // Orientation lookup happens after the mask conversion and works on the same
            // alpha/beta lists, so both use the same orientation tables.
            lF_Data_Paroi_Ext_Espace_Tampon.Id_Ori = new Outils_Data().FindOrientation(aParoi_Ext_Espace_Tampon.Alpha, aParoi_Ext_Espace_Tampon.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);
            lF_Data_Paroi_Ext_Espace_Tampon.Id_Mas = lF_Idm;

            // The remaining values are copied unchanged from the RT wall.
            lF_Data_Paroi_Ext_Espace_Tampon.Aue = aParoi_Ext_Espace_Tampon.Aue;
            lF_Data_Paroi_Ext_Espace_Tampon.Beta = aParoi_Ext_Espace_Tampon.Beta;
            lF_Data_Paroi_Ext_Espace_Tampon.Rouv_max = aParoi_Ext_Espace_Tampon.Rouv_max;
            lF_Data_Paroi_Ext_Espace_Tampon.Uue = aParoi_Ext_Espace_Tampon.Uue;
            lF_Data_Paroi_Ext_Espace_Tampon.Swe_ap = aParoi_Ext_Espace_Tampon.Swe_ap;
            lF_Data_Paroi_Ext_Espace_Tampon.Swe_sp = aParoi_Ext_Espace_Tampon.Swe_sp;
            lF_Data_Paroi_Ext_Espace_Tampon.Tle_ap = aParoi_Ext_Espace_Tampon.Tle_ap;
            lF_Data_Paroi_Ext_Espace_Tampon.Tle_sp = aParoi_Ext_Espace_Tampon.Tle_sp;

            return lF_Data_Paroi_Ext_Espace_Tampon;
        }




    }
}
