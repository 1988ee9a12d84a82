/*
 * Converts one building's input description into the calculation engine's building object.
 * Convert_Data_Batiment checks the input, then converts in a fixed order: photovoltaic
 * installations, buffer spaces, zones, the orientation arrays, lifts and escalators. It creates
 * one mask collection and attaches it to the building before any conversion. The same collection
 * and the same Alpha/Beta orientation lists go to the converters for PV sensors, buffer-space
 * walls and zones. Lifts and escalators come last because their zone links read surface areas from
 * the converted zones. The other methods map GPM enum values, look up per-usage Bv constants,
 * compute a zone's peak occupant count and convert buffer spaces and their walls.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RE2020.Extensions;
using RE2020.Prepro_RT.Data_Projet;
using RE2020.Prepro_RE2020.ComethUtils;


namespace RE2020.Prepro_RT
{
    partial class Prepro_RT_Service : COMETH.Moteur.COMETH_Objet
    {
        #region Methods
        /// <summary>
        /// Maps the engine's GPM type to the venetian-blind GPM type for the four compass values
        /// Nord, Est, Ouest and Sud. Any other value, such as the SE_V_ members, throws
        /// InputDataException. The initial Sud is therefore never returned by default.
        /// </summary>
        RE2020.Extensions.E_Type_GPM_SV GetTypeGPM_SV(COMETH.Extensions.Enums.Bat.Baie.E_Type_GPM type_GPM)
        {
            Extensions.E_Type_GPM_SV r = Extensions.E_Type_GPM_SV.Sud;

            switch (type_GPM)
            {
                case COMETH.Extensions.Enums.Bat.Baie.E_Type_GPM.Nord:
                    r = Extensions.E_Type_GPM_SV.Nord;
                    break;
                case COMETH.Extensions.Enums.Bat.Baie.E_Type_GPM.Est:
                    r = Extensions.E_Type_GPM_SV.Est;
                    break;
                case COMETH.Extensions.Enums.Bat.Baie.E_Type_GPM.Ouest:
                    r = Extensions.E_Type_GPM_SV.Ouest;
                    break;
                case COMETH.Extensions.Enums.Bat.Baie.E_Type_GPM.Sud:
                    r = Extensions.E_Type_GPM_SV.Sud;
                    break;
                default:
                    throw new InputDataException("Type de GPM ne correspond pas au type d'un store venitien ");
            }
            return r;
        }
        /// <summary>
        /// Maps the GPM type for the SE_V variant. SE_V_Nord, SE_V_Ouest and SE_V_Est map to Nord,
        /// Ouest and Est, and the south case is matched on the plain Sud member. Every other value,
        /// including plain Nord, Est and Ouest, throws InputDataException.
        /// </summary>
        RE2020.Extensions.E_Type_GPM_SE_V GetTypeGPM_SE_V(COMETH.Extensions.Enums.Bat.Baie.E_Type_GPM type_GPM)
        {
            RE2020.Extensions.E_Type_GPM_SE_V r = RE2020.Extensions.E_Type_GPM_SE_V.Sud;
            switch (type_GPM)
            {
                case COMETH.Extensions.Enums.Bat.Baie.E_Type_GPM.SE_V_Nord:
                    r = RE2020.Extensions.E_Type_GPM_SE_V.Nord;
                    break;
                case COMETH.Extensions.Enums.Bat.Baie.E_Type_GPM.SE_V_Ouest:
                    r = RE2020.Extensions.E_Type_GPM_SE_V.Ouest;
                    break;
                case COMETH.Extensions.Enums.Bat.Baie.E_Type_GPM.SE_V_Est:
                    r = RE2020.Extensions.E_Type_GPM_SE_V.Est;
                    break;
                case COMETH.Extensions.Enums.Bat.Baie.E_Type_GPM.Sud:
                    r = RE2020.Extensions.E_Type_GPM_SE_V.Sud;
                    break;
                default:
                    throw new InputDataException("Type de GPM incohérent");
            }
            return r;
        }
        /// <summary>
        /// Builds the engine building from the RT building. Validation failures throw
        /// InputDataException before the object is returned, so the caller never receives a partly
        /// built building. The two orientation lists are handed to every nested converter and then
        /// copied into IBati_Ori. aAltitude and the project output object are used only for zone
        /// conversion.
        /// </summary>
        internal COMETH.Data.Entree.Bat.Data_Batiment.COMETH_Data_Batiment Convert_Data_Batiment(RE2020.Sortie.RT_Data_Sortie_Projet aRT_Data_Projet_Sortie, RT_Data_Projet a_RT_Data_Projet, RE2020.Entree.Bat.RT_Data_Batiment a_RT_Data_Batiment, RE2020.Entree.Eex.RT_Data_Simu aRT_Data_Simu, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, RE2020.Entree.Eex.E_Classe_Altitude aAltitude)
        {
            COMETH.Data.Entree.Bat.Data_Batiment.COMETH_Data_Batiment retour = new COMETH.Data.Entree.Bat.Data_Batiment.COMETH_Data_Batiment();

            retour.Index = a_RT_Data_Batiment.Index;

            Extensions.Enums.E_Mode_de_calcul mode = aRT_Data_Simu.Mode_Calcul_RT;
            int dpt = (int)aRT_Data_Simu.Departement;

            // The bounds are inclusive: 0 and 1 are accepted, while 1.01 or -0.2 throws and names
            // the RatENR_rdch field.
            if (a_RT_Data_Batiment.RatENR_rdch > 1 || a_RT_Data_Batiment.RatENR_rdch < 0)
                throw new RE2020.Extensions.InputDataException("Batiment: la valeur de la part renouvelable du réseau urbain de chaleur RatENR_rdch doit être comprise entre 0 et 1.", a_RT_Data_Batiment, "RatENR_rdch");

            // Built once and assigned to the building before any converter runs. PV sensors,
            // solarised buffer-space walls and zones all receive this same instance.
            COMETH.Data.Entree.Eex.Data_Masque.COMETH_Data_Masque_Collection collect_Masque = new COMETH.Data.Entree.Eex.Data_Masque.COMETH_Data_Masque_Collection();
            retour.Masque_Collection = collect_Masque;
            // on crée la collection d'instance des masques dans le bati.
           

            foreach (RE2020.Entree.Pv.RT_Data_PV_install pv_install_data in a_RT_Data_Batiment.PV_install_Collection)
            {
                // Conversion goes install, then inverter, then sensor. Each sensor is added to its
                // converted inverter, and each inverter to its install, before the install joins
                // the building, so the output keeps the input nesting and order.
                COMETH.Data.Entree.Pv.Data_Photovoltaique.COMETH_Data_PV_install retour_PV_install = Convert_Data_PV_install(pv_install_data);

                foreach (RE2020.Entree.Pv.RT_Data_Onduleur_PV pv_Onduleur_Data in pv_install_data.Onduleur_PV_Collection)
                {
                    COMETH.Data.Entree.Pv.Data_Photovoltaique.COMETH_Data_Onduleur_PV retour_Onduleur_PV = Convert_Data_Onduleur_PV(pv_Onduleur_Data);

                    foreach (RE2020.Entree.Pv.RT_Data_Capteur_PV pv_Capteur_Data in pv_Onduleur_Data.Capteur_PV_Collection)
                    {
                        COMETH.Data.Entree.Pv.Data_Photovoltaique.COMETH_Data_Capteur_PV retour_Capteur_PV = Convert_Data_Capteur_PV(pv_Capteur_Data, collect_Masque, aCollect_Ori_Alpha, aCollect_Ori_Beta, mode);
                        retour_Onduleur_PV.DataCapteursPV.Add(retour_Capteur_PV);
                    }

                    retour_PV_install.DataOnduleurPV.Add(retour_Onduleur_PV);
                }

                retour.PV_install_Collection.Add(retour_PV_install);
            }


            #region Espace_Tampon
            // Dispatch follows the runtime type, and the order of the tests matters. The concrete
            // RT solarised and non-solarised classes are tried before the extension interface, so
            // an object matching an RT class never reaches the extension branch. An entry matching
            // none of the three tests is not added to the building.
            foreach (RE2020.Extensions.EspaceTampon.IRT_Data_Espace_Tampon espace_Tampon_Data in a_RT_Data_Batiment.Espace_Tampon_Collection)
            {
                if (espace_Tampon_Data is RE2020.Entree.Bat.RT_Data_Espace_Tampon_Solarise)
                {
                    // Checked here so the caller-level message is the one raised.
                    // Convert_Data_Espace_Tampon_Solarise runs its own check with a different
                    // message.
                    if ((espace_Tampon_Data as RE2020.Extensions.EspaceTampon.IRT_Data_Espace_Tampon_Solarise).Paroi_Ext_ET_Collection.Count == 0)
                        throw new RE2020.Extensions.InputDataException("Un espace tampon solarisé doit posséder au moins un composant paroi extérieure d'espace tampon");
                    COMETH.Data.Entree.Bat.Data_Espace_Tampon.COMETH_Data_Espace_Tampon_Solarise retour_Espace_Tampon = Convert_Data_Espace_Tampon_Solarise((espace_Tampon_Data as RE2020.Entree.Bat.RT_Data_Espace_Tampon_Solarise), collect_Masque, aCollect_Ori_Alpha, aCollect_Ori_Beta, mode);
                    retour.Espace_Tampon_Collection.Add(retour_Espace_Tampon);
                }
                else if (espace_Tampon_Data is RE2020.Entree.Bat.RT_Data_Espace_Tampon_Non_Solarise)
                {
                    COMETH.Data.Entree.Bat.Data_Espace_Tampon.COMETH_Data_Espace_Tampon_Non_Solarise retour_Espace_Tampon = Convert_Dat_Espace_Tampon_Non_Solarisea((espace_Tampon_Data as RE2020.Entree.Bat.RT_Data_Espace_Tampon_Non_Solarise));
                    retour.Espace_Tampon_Collection.Add(retour_Espace_Tampon);
                }
                else if (espace_Tampon_Data is RE2020.Extensions.EspaceTampon.IData_Espace_Tampon_Extension)
                {
                    // An extension space that is also solarised gets the same wall-count check as
                    // the RT class.
                    if (espace_Tampon_Data is RE2020.Extensions.EspaceTampon.IData_Espace_Tampon_Solarise)
                    {
                        if ((espace_Tampon_Data as RE2020.Extensions.EspaceTampon.IRT_Data_Espace_Tampon_Solarise).Paroi_Ext_ET_Collection.Count == 0)
                            throw new RE2020.Extensions.InputDataException("Un espace tampon solarisé doit posséder au moins un composant paroi extérieure d'espace tampon");

                        // The input object itself is used as the output. Its wall list is replaced
                        // by a new empty list, which is then filled with converted walls, so the
                        // input space is changed in place.
                        RE2020.Extensions.EspaceTampon.NORBEMEX_Data_Espace_Tampon_Solarise retour_Espace_Tampon = espace_Tampon_Data as RE2020.Extensions.EspaceTampon.NORBEMEX_Data_Espace_Tampon_Solarise;
                        (retour_Espace_Tampon as RE2020.Extensions.EspaceTampon.NORBEMEX_Data_Espace_Tampon_Solarise).Paroi_Ext_Espace_Tampon_Collection = new List<RE2020.Extensions.EspaceTampon.NORBEMEX_Data_Paroi_Ext_Espace_Tampon>();

                        // Enumerates the input's Paroi_Ext_ET_Collection through the solarised
                        // interface, which is separate from the Paroi_Ext_Espace_Tampon_Collection
                        // just reset.
                        foreach (RE2020.Extensions.PlugOut.IRT_Data_Paroi_Opaque_Ext paroi_Ext_Data in (espace_Tampon_Data as RE2020.Extensions.EspaceTampon.IRT_Data_Espace_Tampon_Solarise).Paroi_Ext_ET_Collection)
                        {
                            // Only walls of type RT_Data_Paroi_Ext_ET are converted and added.
                            // Other wall types are dropped, so the rebuilt list can be shorter
                            // than the input list.
                            if (paroi_Ext_Data is RE2020.Entree.Bat.RT_Data_Paroi_Ext_ET)
                                (retour_Espace_Tampon as RE2020.Extensions.EspaceTampon.NORBEMEX_Data_Espace_Tampon_Solarise).Paroi_Ext_Espace_Tampon_Collection.Add((RE2020.Extensions.EspaceTampon.NORBEMEX_Data_Paroi_Ext_Espace_Tampon)Convert_Data_Paroi_Ext_Espace_Tampon((paroi_Ext_Data as RE2020.Entree.Bat.RT_Data_Paroi_Ext_ET), collect_Masque, aCollect_Ori_Alpha, aCollect_Ori_Beta, mode));
                        }

                        retour.Espace_Tampon_Collection.Add(retour_Espace_Tampon);
                    }
                    else
                    {
                        // A non-solarised extension space is added as is, without conversion or
                        // checks.
                        RE2020.Extensions.EspaceTampon.NORBEMEX_Data_Espace_Tampon retour_Espace_Tampon = espace_Tampon_Data as RE2020.Extensions.EspaceTampon.NORBEMEX_Data_Espace_Tampon;
                        retour.Espace_Tampon_Collection.Add(retour_Espace_Tampon);
                    }
                }
            }
            #endregion


            // An empty zone list stops the conversion here, after PV installations and buffer
            // spaces have already been converted into the discarded result.
            if (a_RT_Data_Batiment.Zone_Collection.Count == 0)
                throw new RE2020.Extensions.InputDataException("Un bâtiment doit contenir au moins une zone.", a_RT_Data_Batiment);

            HashSet<int> id_ventil = new HashSet<int>();
            // The indexes seen carry over from one zone to the next, so the comparison runs
            // across the whole building in zone order.
            foreach (RE2020.Entree.Bat.RT_Data_Zone zone_Data in a_RT_Data_Batiment.Zone_Collection)
            {
                foreach (RE2020.Extensions.IRT_Data_Ventilation_Mecanique VMC_Data in zone_Data.Ventilation_Mecanique_Collection)
                {
                    // HashSet.Add returns false when the index is already present. For example, if
                    // zone A has ventilations 1 and 2 and zone B has ventilation 2, the throw
                    // happens while reading zone B.
                    if (!id_ventil.Add(VMC_Data.Index))
                        throw new Extensions.InputDataException("Toutes les ventilations mécaniques doivent avoir des identifiants différents");
                }
            }


            // Zones are converted in input order, each by a new service instance. Each receives
            // the shared mask collection and orientation lists. The lift and escalator links below
            // look up these converted zones by Index.
            foreach (RE2020.Entree.Bat.RT_Data_Zone zone_Data in a_RT_Data_Batiment.Zone_Collection)
            {
                retour.Zone_Collection.Add(new Prepro_RT_Service().Convert_Data_Zone(aRT_Data_Projet_Sortie, zone_Data, aRT_Data_Simu, collect_Masque, aCollect_Ori_Alpha, aCollect_Ori_Beta, aAltitude));
            }

            // Sized from the lists' counts at this point, after PV, buffer-space and zone
            // conversion. The arrays hold whatever entries the lists contain once those converters
            // have run.
            retour.IBati_Ori.Alpha = new double[aCollect_Ori_Alpha.Count];
            retour.IBati_Ori.Beta = new double[aCollect_Ori_Beta.Count];
            aCollect_Ori_Alpha.CopyTo(retour.IBati_Ori.Alpha);
            aCollect_Ori_Beta.CopyTo(retour.IBati_Ori.Beta);

            // For each lift, a Zone_Connect is built for every zone whose Index appears in the
            // lift's C. Single throws if no converted zone, or more than one, has that Index. A
            // lift whose C matches no zone is converted with an empty list.
            foreach (RE2020.Data_RE2020.Entree.Bat.Data_RT_Ascenseur.RT_Data_Ascenseur RT_Data_Ascenseur in a_RT_Data_Batiment.Ascenseur_Collection)
            {
                    List<COMETH.Moteur.Bat.Ascenseur.Zone_Connect> lzc = new List<COMETH.Moteur.Bat.Ascenseur.Zone_Connect>();
                    foreach (RE2020.Entree.Bat.RT_Data_Zone rt_zone in a_RT_Data_Batiment.Zone_Collection)
                    {
                        if (RT_Data_Ascenseur.C.Contains(rt_zone.Index))

                        {
                            COMETH.Moteur.Bat.Ascenseur.Zone_Connect zc = new COMETH.Moteur.Bat.Ascenseur.Zone_Connect();
                        COMETH.Data.Entree.Bat.Data_Zone.COMETH_Data_Zone cdz = retour.Zone_Collection.Single(n => n.Index == rt_zone.Index);
                            zc.Index = rt_zone.Index;
                            // Cloned so that each connection has its own copy of the zone's
                            // mobility array.
                            zc.Mob_Zones = (double[]) rt_zone.Typologie.Mobilite.Clone();
                            zc.Azone = cdz.Azone;
                            // Peak occupant count for the zone, scaled by the converted zone area
                            // just read.
                            zc.NbMaxOccupant = Calcul_nb_max(rt_zone, zc.Azone);
                            zc.Bv = Calcul_Bv(rt_zone.Usage);
                            zc.Masses_Utiles = new List<double>();
                            // Collects the Q of every lift serving this zone, including the
                            // current one. For example, if zone 3 is served by lifts with Q 630
                            // and 1000, each lift's link to zone 3 gets Masses_Utiles [630, 1000],
                            // in the input order of the lifts.
                            foreach (RE2020.Data_RE2020.Entree.Bat.Data_RT_Ascenseur.RT_Data_Ascenseur rDA in a_RT_Data_Batiment.Ascenseur_Collection)
                                { if (rDA.C.Contains(rt_zone.Index)) { zc.Masses_Utiles.Add(rDA.Q); } }
                            // Only these two usages count as residential. Every other usage gives
                            // false.
                            zc.IsResidentiel = (rt_zone.Usage == RE2020.Extensions.RT_Usage.Maison_Individuelle_ou_Accolée) ||
                                               (rt_zone.Usage == RE2020.Extensions.RT_Usage.Résidentiel);
                            lzc.Add(zc);
                        }
                    
                }
                retour.Ascenseur_Collection.Add(new Prepro_Asenceur_Service().Convert_Data(RT_Data_Ascenseur,lzc));
            }

            // Escalator links are built in the same way as lift links, using the escalator's C.
            // Masses_Utiles is not set here.
            foreach (RE2020.Data_RE2020.Entree.Bat.Data_RT_Escalator.RT_Data_Escalator RT_Data_Escalator in a_RT_Data_Batiment.Escalator_Collection)
            {
                List<COMETH.Moteur.Bat.Ascenseur.Zone_Connect> lzc = new List<COMETH.Moteur.Bat.Ascenseur.Zone_Connect>();
                foreach (RE2020.Entree.Bat.RT_Data_Zone rt_zone in a_RT_Data_Batiment.Zone_Collection)
                {
                    if (RT_Data_Escalator.C.Contains(rt_zone.Index))

                    {
                        COMETH.Moteur.Bat.Ascenseur.Zone_Connect zc = new COMETH.Moteur.Bat.Ascenseur.Zone_Connect();
                        COMETH.Data.Entree.Bat.Data_Zone.COMETH_Data_Zone cdz = retour.Zone_Collection.Single(n => n.Index == rt_zone.Index);
                        zc.Index = rt_zone.Index;
                        zc.Mob_Zones = (double[]) rt_zone.Typologie.Mobilite.Clone();
                        zc.Azone = cdz.Azone;
                        zc.NbMaxOccupant = Calcul_nb_max(rt_zone, zc.Azone);
                        zc.Bv = Calcul_Bv(rt_zone.Usage);
                        zc.IsResidentiel = (rt_zone.Usage == RE2020.Extensions.RT_Usage.Maison_Individuelle_ou_Accolée) ||
                                           (rt_zone.Usage == RE2020.Extensions.RT_Usage.Résidentiel);
                        lzc.Add(zc);
                    }

                }
                // The converted escalator is added in input order, after all lifts have been
                // converted.
                retour.Escalator_Collection.Add(new RE2020.Prepro_RE2020.Convert_Data.Bat.Prepro_Escalator_Service().Convert_Data(RT_Data_Escalator, lzc));
            }

            return retour;
        }

        /// <summary>
        /// Returns a fixed Bv constant for each usage. Usages not listed fall to the default of 0,
        /// and Cliniques_et_prisons_sans_Cuisine is also mapped to 0 explicitly. Both school
        /// entries of the 2_7 days group give 1608.
        /// </summary>
        private double Calcul_Bv(Extensions.RT_Usage e_Usage)
        {
            double retour = 0;
            switch (e_Usage)
            {
                case Extensions.RT_Usage.Résidentiel:
                    retour = 1582.4;
                    break;
                case Extensions.RT_Usage.Hôtel:
                    retour = 1731.9;
                    break;
                case Extensions.RT_Usage.Restaurant:
                    retour = 4158.0;
                    break;
                case Extensions.RT_Usage.Commerce:
                    retour = 924.0;
                    break;
                case Extensions.RT_Usage.Établissement_d_enseignement_d_une_semaine_sans_Cuisine:
                    retour = 804.0;
                    break;
                case Extensions.RT_Usage.Établissement_d_enseignement_d_une_semaine_avec_Cuisine:
                    retour = 1206.0;
                    break;
                case Extensions.RT_Usage.Établissement_d_enseignement_de_2_7_jours_avec_Cuisine:
                    retour = 1608;
                    break;
                case Extensions.RT_Usage.Établissement_d_enseignement_de_2_7_jours_sans_Cuisine:
                    retour = 1608.0;
                    break;
                case Extensions.RT_Usage.Hôpital:
                    retour = 2190.0;
                    break;
                case Extensions.RT_Usage.Cliniques_et_prisons_sans_Cuisine:
                    retour = 0;
                    break;
                case Extensions.RT_Usage.Cliniques_et_prisons_avec_Cuisine:
                    retour = 2680;
                    break;
                case Extensions.RT_Usage.Maison_Individuelle:
                    retour = 4380.0;
                    break;
                case Extensions.RT_Usage.Bureaux:
                    retour = 2920.0;
                    break;
                case Extensions.RT_Usage.Grand_Magasin:
                    retour = 2920.0;
                    break;
                case Extensions.RT_Usage.Local_Santé:
                    retour = 2920.0;
                    break;
                case Extensions.RT_Usage.Auditorium:
                    retour = 2920.0;
                    break;
                case Extensions.RT_Usage.Bâtiment_Sportif:
                    retour = 2920.0;
                    break;
                case Extensions.RT_Usage.Multiplexe:
                    retour = 2190.0;
                    break;
                case Extensions.RT_Usage.Salle_d_exposition:
                    retour = 1040.0;
                    break;
                case Extensions.RT_Usage.Bar:
                    retour = 510.0;
                    break;
                case Extensions.RT_Usage.Club:
                    retour = 402.0;
                    break;
                case Extensions.RT_Usage.Atelier:
                    retour = 1248.0;
                    break;
                case Extensions.RT_Usage.Musée:
                    retour = 1460.0;
                    break;
                case Extensions.RT_Usage.Hébergement_avec_Cuisine:
                    retour = 1206.0;
                    break;
                case Extensions.RT_Usage.Crèche:
                    retour = 2190.0;
                    break;
                case Extensions.RT_Usage.Parking:
                    retour = 7665.0;
                    break;
                default:
                    retour = 0;
                    break;
            }

            return retour;
        }

        /// <summary>
        /// For each of 8760 hourly steps t, sums Nocc[n,t] × RatLoc[n] × Ploc[n,t] over the rows n,
        /// keeps the largest hourly sum and multiplies it by aAzone. For example, two rows at the
        /// peak hour with Nocc 0.1 and 0.05, RatLoc 0.6 and 0.4, and Ploc 1 and 1 give 0.06 + 0.02
        /// = 0.08; with aAzone 500 the result is 40. The row count comes from RatLoc, so both
        /// matrices need at least that many rows and 8760 columns, or indexing throws.
        /// </summary>
        private double Calcul_nb_max(RE2020.Entree.Bat.RT_Data_Zone aRtZone, double aAzone)
        {
            double retour = 0;
            double nb_max = 0;
            double[,] Nocc_milieux = (double[,]) aRtZone.Typologie.NoccZones.Clone();
            double[,] Ploc_milieux = (double[,]) aRtZone.Typologie.PlocZones.Clone();
            float[] RatLoc_milieux = (float[]) aRtZone.Typologie.RatLoc.Clone();
            for (int t = 0; t < 8760; t++)
            {
                double lo = 0;
                for (int n = 0; n < RatLoc_milieux.Length; n++)
                {
                    lo = lo + Nocc_milieux[n, t] * RatLoc_milieux[n] * Ploc_milieux[n, t];
                }
                // nb_max starts at 0, so if every hourly sum is zero or negative the result is 0.
                if (lo > nb_max)
                    nb_max = lo;
            }
            retour = aAzone * nb_max;
            return retour;
        }

        /// <summary>
        /// Conversion de l'espace tampon non solarisé
        /// </summary>
        /// <param name="aEspace_Tampon_Non_Solarise"></param>
        /// <returns></returns>
        internal COMETH.Data.Entree.Bat.Data_Espace_Tampon.COMETH_Data_Espace_Tampon_Non_Solarise Convert_Dat_Espace_Tampon_Non_Solarisea(RE2020.Entree.Bat.RT_Data_Espace_Tampon_Non_Solarise aEspace_Tampon_Non_Solarise)
        {
            // Copies the index and b_et_ns. The lower bound is inclusive: 0.1 passes and 0.09
            // throws. The object is built before the check, but it is discarded when the exception
            // is raised.
            COMETH.Data.Entree.Bat.Data_Espace_Tampon.COMETH_Data_Espace_Tampon_Non_Solarise retour = new COMETH.Data.Entree.Bat.Data_Espace_Tampon.COMETH_Data_Espace_Tampon_Non_Solarise();
            retour.Index = aEspace_Tampon_Non_Solarise.Index;

            retour.b_et_ns = aEspace_Tampon_Non_Solarise.b_et_ns;
            if (aEspace_Tampon_Non_Solarise.b_et_ns < 0.1)
            {
                throw new RE2020.Extensions.InputDataException("la valeur de b_et_ns dans l'espace tampon non solarisé est inférieure à 0.1", aEspace_Tampon_Non_Solarise);
            }

            return retour;
        }

        /// <summary>
        /// Conversion de l'espace tampon solarisé
        /// </summary>
        /// <param name="aEspace_Tampon_Solarise"></param>
        /// <returns></returns>
        internal COMETH.Data.Entree.Bat.Data_Espace_Tampon.COMETH_Data_Espace_Tampon_Solarise Convert_Data_Espace_Tampon_Solarise(RE2020.Entree.Bat.RT_Data_Espace_Tampon_Solarise aEspace_Tampon_Solarise, COMETH.Data.Entree.Eex.Data_Masque.COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, Extensions.Enums.E_Mode_de_calcul aMode)
        {
            // Builds a solarised buffer space. The regulation fields come from the fixed
            // three-value arrays below, and the geometry and thermal fields come from the input.
            // Walls are converted in input order, and any wall that is not an RT_Data_Paroi_Ext_ET
            // is ignored.
            COMETH.Data.Entree.Bat.Data_Espace_Tampon.COMETH_Data_Espace_Tampon_Solarise retour = new COMETH.Data.Entree.Bat.Data_Espace_Tampon.COMETH_Data_Espace_Tampon_Solarise();

            // Gestion des espaces tampon solarisé non renseigné pour RE2020
            double[] ET_dTheta_ext_ouv_aDef = new double[] { -6.0, -6.0, -6.0 };
            double[] ET_Theta_ext_seuil_ouv_aDef = new double[] { 8.0, 10.0, 12.0 };
            double[] ET_Thetaet_ouv1_aDef = new double[] { 25.0, 27.0, 29.0 };
            double[] ET_Thetaet_ouv2_aDef = new double[] { 26.0, 28.0, 30.0 };
            double[] ET_Thetaet_fer1_aDef = new double[] { 23.0, 25.0, 27.0 };
            double[] ET_Thetaet_fer2_aDef = new double[] { 22.0, 24.0, 26.0 };
            double[] ET_Theta_i_pm_limb_aDef = new double[] { 24.0, 26.0, 28.0 };
            double[] ET_Theta_i_pm_limh_aDef = new double[] { 26.0, 28.0, 30.0 };

            // The default arrays are created on every call, so each converted space holds its own
            // arrays. Each array has exactly three entries.
            retour.Ges_Reg_Espace_Tampon_Solarise.Theta_i_pm_limb = ET_Theta_i_pm_limb_aDef;
            retour.Ges_Reg_Espace_Tampon_Solarise.Theta_i_pm_limh = ET_Theta_i_pm_limh_aDef;
            retour.Ges_Reg_Espace_Tampon_Solarise.Thetaet_ouv1 = ET_Thetaet_ouv1_aDef;
            retour.Ges_Reg_Espace_Tampon_Solarise.Thetaet_ouv2 = ET_Thetaet_ouv2_aDef;
            retour.Ges_Reg_Espace_Tampon_Solarise.Thetaet_fer1 = ET_Thetaet_fer1_aDef;
            retour.Ges_Reg_Espace_Tampon_Solarise.Thetaet_fer2 = ET_Thetaet_fer2_aDef;
            retour.Ges_Reg_Espace_Tampon_Solarise.dTheta_ext_ouv = ET_dTheta_ext_ouv_aDef;
            retour.Ges_Reg_Espace_Tampon_Solarise.Theta_ext_seuil_ouv = ET_Theta_ext_seuil_ouv_aDef;

            // True only for the exterior-protection position value. Every other position gives
            // false.
            retour.Ges_Reg_Espace_Tampon_Solarise.Protet_ext = aEspace_Tampon_Solarise.Protet_ext == RE2020.Extensions.RT_Position_Protection._1___Protections_extérieures_au_nu_du_vi;
            // True only when the input says Oui.
            retour.Ges_Reg_Espace_Tampon_Solarise.Is_Protected = aEspace_Tampon_Solarise.Is_Protected == RE2020.Extensions.RT_Oui_Non.Oui;
            retour.Ges_Reg_Espace_Tampon_Solarise.Is_Surventilated = true; // le programme RT actuel n'ayant pas de possibilité pour indiquer que l'ET n'est pas surventilé on met à Oui car il est indiqué dans la contrainte d'implémentation de ne pas mettre 2 calculs avec ou sans surventil donc le calcul RT_Cep_Service_1_ChargeInt_PermDeperdition.CalculSpecRT est lancé avec surventil car RT_Cep_Service_1_ChargeInt_PermDeperdition.Surventilation_Result étant le même scalaire que le résultat du calcul RT_Cep_Service_1_ChargeInt_PermDeperdition.CalculSpecRT alors je place le calcul et le résultat de la surventilation au même endroit, surventilé.
            // Vventc_lim and Cm_et_surf are fixed values here and are not read from the input.
            retour.Ges_Reg_Espace_Tampon_Solarise.Vventc_lim = 15;
            retour.Index = aEspace_Tampon_Solarise.Index;
            retour.A_et = aEspace_Tampon_Solarise.A_et;
            retour.Cm_et_surf = 200;
            retour.Httfet = aEspace_Tampon_Solarise.Httfet;
            retour.Uet_pb = aEspace_Tampon_Solarise.Uet_pb;
            retour.Volet = aEspace_Tampon_Solarise.Volet;

            // The input flow is used only when Def_Qv_et_base is Définit. Otherwise the area is
            // used as the flow value, so A_et 12 gives Qv_et_base 12.
            if (aEspace_Tampon_Solarise.Def_Qv_et_base == Entree.Bat.E_Definition_Qv_et_base.Définit)
                retour.Qv_et_base = aEspace_Tampon_Solarise.Qv_et_base;
            else
                retour.Qv_et_base = aEspace_Tampon_Solarise.A_et;

            // This check raises the error for direct callers. In the building path, the caller has
            // already run the same check.
            if (aEspace_Tampon_Solarise.Paroi_Ext_ET_Collection.Count == 0)
                throw new RE2020.Extensions.InputDataException("Un espace tampon solarisé doit possèder au moins une paroi extérieure", aEspace_Tampon_Solarise);

            foreach (RE2020.Extensions.PlugOut.IRT_Data_Paroi_Opaque_Ext paroi_Ext_Data in aEspace_Tampon_Solarise.Paroi_Ext_ET_Collection)
            {
                if (paroi_Ext_Data is RE2020.Entree.Bat.RT_Data_Paroi_Ext_ET)
                    retour.Paroi_Ext_Espace_Tampon_Collection.Add(Convert_Data_Paroi_Ext_Espace_Tampon((paroi_Ext_Data as RE2020.Entree.Bat.RT_Data_Paroi_Ext_ET), aCollect_COMETH_Data_Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aMode));
            }

            return retour;
        }

        /// <summary>
        /// Conversion de la paroi extérieure de l'espace tampon
        /// </summary>
        /// <param name="aParoi_Ext_Espace_Tampon"></param>
        /// <returns></returns>
        internal Extensions.EspaceTampon.NORBEMEX_Data_Paroi_Ext_Espace_Tampon Convert_Data_Paroi_Ext_Espace_Tampon(RE2020.Entree.Bat.RT_Data_Paroi_Ext_ET aParoi_Ext_Espace_Tampon, COMETH.Data.Entree.Eex.Data_Masque.COMETH_Data_Masque_Collection aCollect_COMETH_Data_Masque_Collection, List<double> aCollect_Ori_Alpha, List<double> aCollect_Ori_Beta, Extensions.Enums.E_Mode_de_calcul aMode)
        {
            // Returns the engine wall object typed as the NORBEMEX wall, which the extension
            // branch casts when it adds the wall. Masks are converted only when a mask collection
            // is given. With a null collection, Id_Mas stays null.
            int[] id_mask = null;

            Extensions.EspaceTampon.NORBEMEX_Data_Paroi_Ext_Espace_Tampon retour = new COMETH.Data.Entree.Bat.Data_Espace_Tampon.COMETH_Data_Paroi_Ext_Espace_Tampon();

            RE2020.Extensions.Outils_Data outil_data = new RE2020.Extensions.Outils_Data();

            if (aCollect_COMETH_Data_Masque_Collection != null)
                id_mask = new PreproRTServiceMasque().Convert_Data_Masque(aCollect_COMETH_Data_Masque_Collection, aParoi_Ext_Espace_Tampon.Masque_Collection, aCollect_Ori_Alpha, aCollect_Ori_Beta, aParoi_Ext_Espace_Tampon.Alpha, aParoi_Ext_Espace_Tampon.Beta, aMode);

            // The orientation index is found from the wall's Alpha and Beta among the shared
            // orientation lists, after the mask conversion.
            retour.Id_Ori = outil_data.FindOrientation(aParoi_Ext_Espace_Tampon.Alpha, aParoi_Ext_Espace_Tampon.Beta, aCollect_Ori_Alpha, aCollect_Ori_Beta);

            retour.Id_Mas = id_mask;
            // The remaining fields are copied unchanged. Beta is stored on the result, but Alpha
            // is used only for the mask and orientation lookups.
            retour.Aue = aParoi_Ext_Espace_Tampon.Aue;
            retour.Beta = aParoi_Ext_Espace_Tampon.Beta;
            retour.Rouv_max = aParoi_Ext_Espace_Tampon.Rouv_max;
            retour.Uue = aParoi_Ext_Espace_Tampon.Uue;
            retour.Swe_ap = aParoi_Ext_Espace_Tampon.Swe_ap;
            retour.Swe_sp = aParoi_Ext_Espace_Tampon.Swe_sp;
            retour.Tle_ap = aParoi_Ext_Espace_Tampon.Tle_ap;
            retour.Tle_sp = aParoi_Ext_Espace_Tampon.Tle_sp;
            return retour;
        }
        #endregion
    }
}
