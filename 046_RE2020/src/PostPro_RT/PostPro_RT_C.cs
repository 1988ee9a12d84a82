/*
 * Turns the project input and the simulation engine's COMETH outputs into the _C output records
 * for buildings, zones, groups, lifts and escalators, plus separate parking and generation
 * records. Initialisation builds the records and pairs each one by Index with the engine output at
 * the same array position. It then derives reference areas (SREF), regulatory limits and a
 * notional cooling allowance, and subscribes to the Cadenceur hour-end and finalization events.
 * Each hour the handler walks groups, zones, then buildings through three calculators;
 * finalization does the same, then picks each building's main energy vector and main generator for
 * heating, hot water and cooling.
 */
using COMETH.Data.Entree.Bi3;
using COMETH.Data.Sortie.Bat.Data_Ascenseur;
using COMETH.Data.Sortie.Bat.Data_Batiment;
using COMETH.Data.Sortie.Bat.Data_Escalator;
using COMETH.Data.Sortie.Bat.Data_Indicateur;
using COMETH.Data.Sortie.Data_Parking;
using COMETH.Data.Sortie.Bat.Data_PV;
using COMETH.Data.Sortie.Bat.Data_Spatio;
using COMETH.Data.Sortie.Bat.Data_Spatio_Thermique;
using COMETH.Data.Sortie.Bat.Data_Surface;
using COMETH.Data.Sortie.Bat.Data_Y;
using COMETH.Data.Sortie.Bat.Data_Zone;
using COMETH.Moteur;
using COMETH_MANAGER.Data.Entree.Bi3;
using RE2020.Data_RE2020.Sortie;
using RE2020.Data_RE2020.Sortie.Data_RT_Sortie_Parking;
using RE2020.Entree.Bat;
using RE2020.Entree.Base;
using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Production_Stockage;
using RE2020.Postpro_RE2020.PostPro_PEBN;
using RE2020.Sortie;
using RE2020.Sortie.RT_Data_Sortie_C;
using RE2020.Sortie.RT_Data_Sortie_D;
using RE2020.Sortie.RT_Data_Sortie_E;
using RE2020.Sortie.RT_Data_Sortie_Fi;
using RE2020.Sortie.RT_Data_Sortie_Gen;
using RE2020.Typologie;
using System;
using System.Collections.Generic;
using System.Linq;
using RE2020.Entree.Gen;
using RE2020.Entree.Emi;
using RE2020.Simu;
using RE2020.Entree.Dis;
using RE2020.Entree.Eex;

namespace RE2020.PostPro_RT
{
    /// <summary>
    /// Keeps state between Initialisation and the engine events: the paired record lists and
    /// arrays, the stored project, the generator usage lists and the cooling flag. The handlers
    /// registered on Cadenceur refer to this instance and read its collections, so Initialisation
    /// must have run before any hour-end or finalization event reaches them.
    /// </summary>
    class PostPro_RT_C : COMETH_Objet
    {
        #region Declarations

        /// <summary>
        /// Calculators for the building, group and zone levels, created once in the constructor and
        /// reused for every hourly and final call. Each call receives one _C record and the engine
        /// output object paired with it by array position.
        /// </summary>
        private readonly PostPro_RT_Calcul_Batiment_C m_PostPro_RT_Calcul_Batiment_C;
        private readonly PostPro_RT_Calcul_Groupe_C m_PostPro_RT_Calcul_Groupe_C;
        private readonly PostPro_RT_Calcul_Zone_C m_PostPro_RT_Calcul_Zone_C;

        /* Collections sorties spécifiques sans copie des collections Groupe/Zone/Batiment */
        private COMETH.Data.Sortie.Data_Parking.COMETH_Data_Sortie_Parking[]
        m_Data_Parking_Sortie_Collection;
        /// <summary>
        /// Engine building outputs ordered to match m_RT_Data_Sortie_Batiment_C_Global_Collection:
        /// entry i is the first engine object whose Index equals that of _C record i, or null when
        /// Find matched nothing. The hourly and final loops pair the two only by position, never by
        /// Index.
        /// </summary>
        private COMETH.Data.Sortie.Bat.Data_Batiment.COMETH_Data_Sortie_Batiment[]
            m_Data_Batiment_Sortie_Collection;
        /// <summary>
        /// Engine lift outputs, sized from the count of
        /// m_RT_Data_Sortie_Ascenseur_C_Global_Collection and filled by Index lookup in the same
        /// position order as that list.
        /// </summary>
        private COMETH.Data.Sortie.Bat.Data_Ascenseur.COMETH_Data_Sortie_Ascenseur[]
            m_Data_Ascenseur_Sortie_Collection;
        /// <summary>
        /// Engine escalator outputs, sized from the count of
        /// m_RT_Data_Sortie_Escalator_C_Global_Collection and filled by Index lookup in that list's
        /// order.
        /// </summary>
        private COMETH.Data.Sortie.Bat.Data_Escalator.COMETH_Data_Sortie_Escalator[]
            m_Data_Escalator_Sortie_Collection;
        /// <summary>
        /// Engine zone outputs aligned by position with m_RT_Data_Sortie_Zone_C_Global_Collection.
        /// Calcul_Exigences_Reglementaires_Groupes finds a zone's position in the _C list and reads
        /// the engine object at that same position here.
        /// </summary>
        private COMETH.Data.Sortie.Bat.Data_Zone.COMETH_Data_Sortie_Zone[] m_Data_Zone_Sortie_Collection;
        /// <summary>
        /// Engine group outputs aligned by position with
        /// m_RT_Data_Sortie_Groupe_C_Global_Collection, looked up the same way by
        /// Calcul_Exigences_Reglementaires_Groupe and read in that order by both event handlers.
        /// </summary>
        private COMETH.Data.Sortie.Bat.Data_Groupe.COMETH_Data_Sortie_Groupe[] m_Data_Groupe_Sortie_Collection;

        /// <summary>
        /// Project used after Initialisation has returned: the notional cooling loop reads its
        /// buildings and zones, and Post_Traitement_Final passes it to the main vector and main
        /// generator selection. Initialisation replaces the empty instance created here with the
        /// caller's project.
        /// </summary>
        private RT_Data_Projet lRT_Data_Projet = new RT_Data_Projet();

        /* Collections sorties spécifiques avec copie des collections Groupe/Zone/Batiment */
        private List<RT_Data_Sortie_Batiment_C>
            m_RT_Data_Sortie_Batiment_C_Global_Collection;
        /// <summary>
        /// Lift _C records across all buildings; its count sizes the lift array in Initialisation.
        /// Creation_Data_Sortie_C starts it as a new empty list and puts each lift record into its
        /// building's own Data_Sortie_Ascenseur_C_Collection.
        /// </summary>
        private List<RT_Data_Sortie_Ascenseur_C>
            m_RT_Data_Sortie_Ascenseur_C_Global_Collection;
        /// <summary>
        /// Escalator _C records across all buildings; its count sizes the escalator array.
        /// Creation_Data_Sortie_C starts it empty and puts each escalator record into its
        /// building's own collection.
        /// </summary>
        private List<RT_Data_Sortie_Escalator_C>
            m_RT_Data_Sortie_Escalator_C_Global_Collection;
        /// <summary>
        /// Every zone _C record, appended building by building in input order. A zone's position
        /// here is its key into m_Data_Zone_Sortie_Collection, and the same objects are held in
        /// their building's Data_Sortie_Zone_C_Collection, so values written through either path
        /// are shared.
        /// </summary>
        private List<RT_Data_Sortie_Zone_C>
            m_RT_Data_Sortie_Zone_C_Global_Collection;
        /// <summary>
        /// Every group _C record in building, zone, group order; these are the same objects as in
        /// each zone's Data_Sortie_Groupe_C_Collection. The position of a record here pairs it with
        /// its engine output in m_Data_Groupe_Sortie_Collection.
        /// </summary>
        private List<RT_Data_Sortie_Groupe_C>
            m_RT_Data_Sortie_Groupe_C_Global_Collection;
        /// <summary>
        /// Generation records, one per project generation, rebuilt by
        /// Creation_Data_Sortie_Generation and set to null by Clear.
        /// </summary>
        private List<RT_Data_Sortie_Generation>
            m_RT_Data_Sortie_Generation_Global_Collection;
        /// <summary>
        /// Parking records; the parking overload of Creation_Data_Sortie_C stores the caller's list
        /// here and adds to it, so the caller and this field see the same records.
        /// </summary>
        private List<RT_Data_Sortie_Parking_C>
            m_RT_Data_Sortie_Parking_Global_Collection;

        /// <summary>
        /// Supply modes that count as heating, cooling and hot water (ListeUsageECS) respectively.
        /// get_main_generator_per_usage recreates and fills all three before calling the
        /// creation_liste_generateur helpers, which test each generator's supply mode against them;
        /// until that first call these fields are null.
        /// </summary>
        internal List<RT_Types_Fonctionnements_Generateur> ListeUsageCh;
        internal List<RT_Types_Fonctionnements_Generateur> ListeUsageFR;
        private List<RT_Types_Fonctionnements_Generateur> ListeUsageECS;

        /// <summary>
        /// Set to 1 when any group's capped degree-hours reach the 350 threshold during
        /// Initialisation; nothing in the class sets it back to 0, so once raised it stays raised
        /// for later calls.
        /// </summary>
        internal int climFictiveActive = 0;
        #endregion Declarations

        #region Constructeur

        /// <summary>
        /// Only creates the three calculators; every collection stays null until Initialisation
        /// runs.
        /// </summary>
        public PostPro_RT_C()
        {
            m_PostPro_RT_Calcul_Batiment_C = new PostPro_RT_Calcul_Batiment_C();
            m_PostPro_RT_Calcul_Groupe_C = new PostPro_RT_Calcul_Groupe_C();
            m_PostPro_RT_Calcul_Zone_C = new PostPro_RT_Calcul_Zone_C();
        }
        #endregion Constructeur

        #region Méthodes

        /// <summary>
        /// Creation des collections de données de sortie prenant en compte le(s) batiment(s)
        /// de base patterns cohabitant ou non dans le même projet et ne prenant pas en compte les batiments
        /// fantomes
        /// </summary>
        /// <param name="aRT_Data_Projet"></param>
        /// <param name="aRT_Data_Sortie_Batiment_C_Collection"></param>
        private void Creation_Data_Sortie_C(
                                    RT_Data_Projet aRT_Data_Projet,
                                    List<RT_Data_Sortie_Batiment_C> aRT_Data_Sortie_Batiment_C_Collection)
        {
            // création des collections puis copie de références

            m_RT_Data_Sortie_Batiment_C_Global_Collection = aRT_Data_Sortie_Batiment_C_Collection;

            // The building list is the caller's own list, so each building record added at the end
            // of the loop lands in the caller's collection. The zone, group, lift and escalator
            // lists are replaced by new empty ones on every call, which discards records from any
            // earlier call.
            m_RT_Data_Sortie_Zone_C_Global_Collection =
                new List<RT_Data_Sortie_Zone_C>();

            m_RT_Data_Sortie_Groupe_C_Global_Collection =
                new List<RT_Data_Sortie_Groupe_C>();

            m_RT_Data_Sortie_Ascenseur_C_Global_Collection =
                new List<RT_Data_Sortie_Ascenseur_C>();

            m_RT_Data_Sortie_Escalator_C_Global_Collection =
                new List<RT_Data_Sortie_Escalator_C>();

            // With a customised primary-energy status the project's PEF_bois and PEF_rdch
            // overwrite slots 3 and 5 of RT_Coefficients_EP. The call goes through the type name,
            // so the new values apply to every later use of those slots, not only to the records
            // built here.
            if (E_Statut_PEF_Projet.Personnalise == aRT_Data_Projet.Statut_PEF_Projet)
            {
                RT_Coefficients_EP.Set_Coef_EP(3, aRT_Data_Projet.PEF_bois);
                RT_Coefficients_EP.Set_Coef_EP(5, aRT_Data_Projet.PEF_rdch);
            }

            foreach (var lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {

                // One record per input building, carrying Index, Name, network type,
                // O_Eef_Prod_Twido_annuel and RatENR_rdch; each of its zones later inherits the
                // building's RatENR_rdch.
                var lRT_Data_Sortie_Batiment_C = new RT_Data_Sortie_Batiment_C();

                lRT_Data_Sortie_Batiment_C.Index = lRT_Data_Batiment.Index;
                lRT_Data_Sortie_Batiment_C.Name = lRT_Data_Batiment.Name;
                lRT_Data_Sortie_Batiment_C.O_Eef_Prod_Twido_annuel = 0;
                lRT_Data_Sortie_Batiment_C.O_Eef_Prod_Twido_annuel = lRT_Data_Batiment.O_Eef_Prod_Twido_annuel;
                double lsomme_SHABSU_zone_batiment = 0;
                lRT_Data_Sortie_Batiment_C.O_Type_Reseau = lRT_Data_Batiment.Type_Reseau;
                lRT_Data_Sortie_Batiment_C.O_RatENR_rdch = lRT_Data_Batiment.RatENR_rdch;

                // O_SREF starts at zero; Calcul_SREF_Zone_Batiment resets it again and sums the
                // zone areas into it.
                lRT_Data_Sortie_Batiment_C.O_SREF = 0;

                // Lift and escalator records get only their Index here; Initialisation fills their
                // energies and counts from the engine outputs that share that Index.
                foreach (var lRT_Data_Ascenseur in lRT_Data_Batiment.Ascenseur_Collection)
                {
                    var lRT_Data_Sortie_Ascenseur_C = new RT_Data_Sortie_Ascenseur_C();

                    lRT_Data_Sortie_Ascenseur_C.Index = lRT_Data_Ascenseur.Index;
                    lRT_Data_Sortie_Batiment_C.Data_Sortie_Ascenseur_C_Collection.Add(
                        lRT_Data_Sortie_Ascenseur_C);
                }

                foreach (var lRT_Data_Escalator in lRT_Data_Batiment.Escalator_Collection)
                {
                    var lRT_Data_Sortie_Escalator_C =
                        new RT_Data_Sortie_Escalator_C();

                    lRT_Data_Sortie_Escalator_C.Index = lRT_Data_Escalator.Index;
                    lRT_Data_Sortie_Batiment_C.Data_Sortie_Escalator_C_Collection.Add(
                        lRT_Data_Sortie_Escalator_C);
                }

                foreach (var lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    var lRT_Data_Sortie_Zone_C = new RT_Data_Sortie_Zone_C();
                    lRT_Data_Sortie_Zone_C.Typologie = lRT_Data_Zone.Typologie;
                    lRT_Data_Sortie_Zone_C.Index = lRT_Data_Zone.Index;
                    lRT_Data_Sortie_Zone_C.Name = lRT_Data_Zone.Name;
                    lRT_Data_Sortie_Zone_C.O_RatENR_rdch = lRT_Data_Sortie_Batiment_C.O_RatENR_rdch;
                    lRT_Data_Sortie_Zone_C.Usage = lRT_Data_Zone.Usage;
                    lRT_Data_Sortie_Zone_C.Nocc = lRT_Data_Zone.Nocc;

                    double lsomme_SHABSU_zone = 0;

                    // Mean of the groups' network CO2 contents for heating and cooling, built by
                    // adding each value divided by the group count. Example: two groups with 0.1
                    // and 0.3 give 0.05 + 0.15 = 0.2. A zone with no groups skips the loop, so the
                    // division never runs and both means stay 0.
                    int nombreGroupe = lRT_Data_Zone.Groupe_Collection.Count;
                    double lContenu_Co2_moy_Ch = 0;
                    double lContenu_Co2_moy_Fr = 0;

                    foreach (var lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                    {
                        lContenu_Co2_moy_Ch += lRT_Data_Groupe.Contenu_CO2_Reseau_Ch/nombreGroupe;
                        lContenu_Co2_moy_Fr += lRT_Data_Groupe.Contenu_CO2_Reseau_Fr/nombreGroupe;

                    }

                    lRT_Data_Sortie_Zone_C.m_Contenu_CO2_Reseau_Ch = lContenu_Co2_moy_Ch;
                    lRT_Data_Sortie_Zone_C.m_Contenu_CO2_Reseau_Fr = lContenu_Co2_moy_Fr;

                    // Copies each mechanical ventilation's Index, Name and T_aux_AN into a new
                    // output record attached to the zone.
                    foreach (var lRT_Data_Ventilation_Mecanique in lRT_Data_Zone.Ventilation_Mecanique_Collection)
                    {

                        RT_Data_Sortie_Ventilation_Mecanique lRT_Data_Sortie_Ventilation_Mecanique = new RT_Data_Sortie_Ventilation_Mecanique();

                        lRT_Data_Sortie_Ventilation_Mecanique.Index = lRT_Data_Ventilation_Mecanique.Index;
                        lRT_Data_Sortie_Ventilation_Mecanique.Name = lRT_Data_Ventilation_Mecanique.Name;
                        lRT_Data_Sortie_Ventilation_Mecanique.Taux_AN = lRT_Data_Ventilation_Mecanique.T_aux_AN;
                        lRT_Data_Sortie_Zone_C.Data_Sortie_Ventilation_Mecanique_Collection.Add(
                            lRT_Data_Sortie_Ventilation_Mecanique);
                    }

                    // Each group record keeps only one surface: SHAB for house or apartment zones,
                    // SU for all other usages, with the other set to 0. Example: a group with SHAB
                    // 80 and SU 90 in an apartment zone gets O_SHAB 80 and O_SU 0; in an office
                    // zone it gets O_SHAB 0 and O_SU 90. Zone totals are later rebuilt by summing
                    // these.
                    foreach (var lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                    {
                        var lRT_Data_Sortie_Groupe_C = new RT_Data_Sortie_Groupe_C();
                        lRT_Data_Sortie_Groupe_C.Index = lRT_Data_Groupe.Index;
                        lRT_Data_Sortie_Groupe_C.Name = lRT_Data_Groupe.Name;

                        bool isUsageLogementOuSANITAIRE = lRT_Data_Zone.Usage == RT_Usage.USA_Appartement || lRT_Data_Zone.Usage == RT_Usage.USA_Maison;
                        lRT_Data_Sortie_Groupe_C.O_SHAB = isUsageLogementOuSANITAIRE ? lRT_Data_Groupe.SHAB : 0;
                        lRT_Data_Sortie_Groupe_C.O_SU = isUsageLogementOuSANITAIRE ? 0 : lRT_Data_Groupe.SU;
                        lsomme_SHABSU_zone = lRT_Data_Sortie_Groupe_C.O_SHAB + lRT_Data_Sortie_Groupe_C.O_SU;
                        lsomme_SHABSU_zone_batiment += lsomme_SHABSU_zone;
                        lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection
                            .Add(lRT_Data_Sortie_Groupe_C);
                        // The same record object goes into the zone and into the global list, so
                        // later writes made through the global list are visible from the zone and
                        // from its building.
                        m_RT_Data_Sortie_Groupe_C_Global_Collection.Add(lRT_Data_Sortie_Groupe_C);
                    }

                    // Zones are appended only after all their groups, and the building only after
                    // all its zones, so the global zone and group lists follow input order.
                    lRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection.Add(lRT_Data_Sortie_Zone_C);
                    m_RT_Data_Sortie_Zone_C_Global_Collection.Add(lRT_Data_Sortie_Zone_C);
                }

                aRT_Data_Sortie_Batiment_C_Collection.Add(lRT_Data_Sortie_Batiment_C);
            }
        }

        /// <summary>
        /// Calcul des SREF de zone et des batiments à partir des surfaces des groupes
        /// </summary>
        /// <param name="aRT_Data_Projet"></param>
        private void Calcul_SREF_Zone_Batiment(RT_Data_Projet aRT_Data_Projet)
        {
            // Rebuilds zone and building reference areas from the raw input group surfaces. The
            // building record is found by Index and its O_SREF reset to 0 before zones add into
            // it; every input building is expected to have a record with its Index, otherwise the
            // reference stays null when the zone sums are added.
            foreach (var lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                RT_Data_Sortie_Batiment_C
                    lRT_Data_Sortie_Batiment_C = null;
                foreach (var l in m_RT_Data_Sortie_Batiment_C_Global_Collection)
                    if (lRT_Data_Batiment.Index == l.Index)
                    {
                        lRT_Data_Sortie_Batiment_C = l;
                        lRT_Data_Sortie_Batiment_C.O_SREF = 0;
                        break;
                    }

                // For each zone, its position in the global zone list is found by a linear search
                // on Index; a zone without a record leaves the counter at the list's Count, past
                // the last valid position. The zone O_SREF is then increased by each group's SU,
                // or SHAB for house and apartment usage, and the zone total is added to the
                // building. Example: an office zone with groups of SU 100 and 50 adds 150 to both.
                foreach (var lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    // recherche index zone pour maj SREF à partir de SHAB + SU
                    int lZone_Num = 0;
                    foreach (var l in m_RT_Data_Sortie_Zone_C_Global_Collection)
                    {
                        if (lRT_Data_Zone.Index == l.Index)
                            break;
                        lZone_Num++;
                    }

                    // Calcul des SREF par zone avec les SU et SHAB des groupes associés
                    if (lRT_Data_Zone.Usage != RT_Usage.USA_Maison && lRT_Data_Zone.Usage != RT_Usage.USA_Appartement)
                        foreach (var lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                            m_RT_Data_Sortie_Zone_C_Global_Collection[lZone_Num].O_SREF += lRT_Data_Groupe.SU;
                    else
                        foreach (var lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                            m_RT_Data_Sortie_Zone_C_Global_Collection[lZone_Num].O_SREF += lRT_Data_Groupe.SHAB;

                    // Calcul des SREF de batiment avec SREF associées aux zones
                    lRT_Data_Sortie_Batiment_C.O_SREF +=
                        m_RT_Data_Sortie_Zone_C_Global_Collection[lZone_Num].O_SREF;
                }
            }
        }

        /// <summary>
        /// Creation collections parking
        /// </summary>
        /// <param name="aRT_Data_Projet"></param>
        /// <param name="aRT_Data_Sortie_Parking_Collection"></param>
        private void Creation_Data_Sortie_C(
                                    RT_Data_Projet aRT_Data_Projet,
                                    List<RT_Data_Sortie_Parking_C> aRT_Data_Sortie_Parking_Collection)
        {
            // Keeps the caller's parking list and adds one record per input parking, copying only
            // Index.
            m_RT_Data_Sortie_Parking_Global_Collection = aRT_Data_Sortie_Parking_Collection;
            // création des collections puis copie de références

            foreach (var lRT_Data_Parking in aRT_Data_Projet.Parking_Collection)
            {
                var lRT_Data_Sortie_Parking_C = new RT_Data_Sortie_Parking_C();
                lRT_Data_Sortie_Parking_C.Index = lRT_Data_Parking.Index;

                aRT_Data_Sortie_Parking_Collection.Add(lRT_Data_Sortie_Parking_C);
            }
        }

        /// <summary>
        /// Initialialisation des variables et des collections
        /// </summary>
        /// <param name="aRT_Data_Projet"></param>
        /// <param name="aSortie_Projet"></param>
        /// <param name="aRT_Data_Sortie_Projet"></param>
        public void Initialisation(
                                RT_Data_Projet aRT_Data_Projet,
                                COMETH.Data.Sortie.Bat.Data_Projet.COMETH_Data_Sortie_Projet aSortie_Projet,
                                RT_Data_Sortie_Projet aRT_Data_Sortie_Projet)
        {
            // Stores the project in lRT_Data_Projet, which Post_Traitement_Final and the notional
            // cooling loop read after this method returns.
            lRT_Data_Projet = aRT_Data_Projet;

            List<RT_Data_Sortie_Batiment_C> ListesortieBat = aRT_Data_Sortie_Projet.Data_Sortie_Batiment_C_Collection;

            // Fills ListesortieBat, the caller's own collection, and resets the global zone,
            // group, lift and escalator lists whose counts are read next.
            Creation_Data_Sortie_C(aRT_Data_Projet, ListesortieBat);

            int lBatiment_Number = m_RT_Data_Sortie_Batiment_C_Global_Collection.Count;
            int lAscenseur_Number = m_RT_Data_Sortie_Ascenseur_C_Global_Collection.Count;
            int lEscalator_Number = m_RT_Data_Sortie_Escalator_C_Global_Collection.Count;
            int lZone_Number = m_RT_Data_Sortie_Zone_C_Global_Collection.Count;
            int lGroupe_Number = m_RT_Data_Sortie_Groupe_C_Global_Collection.Count;

            // Arrays sized from the _C record counts, so that entry i can hold the engine object
            // paired with _C record i.
            this.m_Data_Batiment_Sortie_Collection =
                new COMETH.Data.Sortie.Bat.Data_Batiment.COMETH_Data_Sortie_Batiment[lBatiment_Number];
            this.m_Data_Ascenseur_Sortie_Collection =
                new COMETH.Data.Sortie.Bat.Data_Ascenseur.COMETH_Data_Sortie_Ascenseur[lAscenseur_Number];
            this.m_Data_Escalator_Sortie_Collection =
                new COMETH.Data.Sortie.Bat.Data_Escalator.COMETH_Data_Sortie_Escalator[lEscalator_Number];
            this.m_Data_Zone_Sortie_Collection =
                new COMETH.Data.Sortie.Bat.Data_Zone.COMETH_Data_Sortie_Zone[lZone_Number];
            this.m_Data_Groupe_Sortie_Collection =
                new COMETH.Data.Sortie.Bat.Data_Groupe.COMETH_Data_Sortie_Groupe[lGroupe_Number];

            // Flattens the engine's nested outputs into one list per level, so each _C record can
            // be paired by Index without walking the building and zone hierarchy.
            var lCOMETH_Data_Sortie_Batiment_C_Collection =
                new List<COMETH.Data.Sortie.Bat.Data_Batiment.COMETH_Data_Sortie_Batiment>();
            var lCOMETH_Data_Sortie_Ascenseur_C_Collection =
                new List<COMETH.Data.Sortie.Bat.Data_Ascenseur.COMETH_Data_Sortie_Ascenseur>();
            var lCOMETH_Data_Sortie_Escalator_C_Collection =
                new List<COMETH.Data.Sortie.Bat.Data_Escalator.COMETH_Data_Sortie_Escalator>();
            var lCOMETH_Data_Sortie_Zone_C_Collection =
                new List<COMETH.Data.Sortie.Bat.Data_Zone.COMETH_Data_Sortie_Zone>();
            var lCOMETH_Data_Sortie_Groupe_C_Collection =
                new List<COMETH.Data.Sortie.Bat.Data_Groupe.COMETH_Data_Sortie_Groupe>();

            foreach (var SortieBatiment in aSortie_Projet.Data_Sortie_Batiment_Collection)
            {
                lCOMETH_Data_Sortie_Batiment_C_Collection.Add(SortieBatiment);

                foreach (var lCOMETH_Data_Sortie_Ascenseur in SortieBatiment.Data_Sortie_Ascenseur_Collection)
                {
                    lCOMETH_Data_Sortie_Ascenseur_C_Collection.Add(lCOMETH_Data_Sortie_Ascenseur);
                }

                foreach (var lCOMETH_Data_Sortie_Escalator in SortieBatiment.Data_Sortie_Escalator_Collection)
                {
                    lCOMETH_Data_Sortie_Escalator_C_Collection.Add(lCOMETH_Data_Sortie_Escalator);

                }

                foreach (var lCOMETH_Data_Sortie_Zone in SortieBatiment.Data_Sortie_Zone_Collection)
                {
                    lCOMETH_Data_Sortie_Zone_C_Collection.Add(lCOMETH_Data_Sortie_Zone);

                    foreach (var lCOMETH_Data_Sortie_Groupe in lCOMETH_Data_Sortie_Zone.Data_Sortie_Groupe_Collection)
                    {
                        lCOMETH_Data_Sortie_Groupe_C_Collection.Add(lCOMETH_Data_Sortie_Groupe);
                    }
                }
            }

            // Pairs each _C building with the first engine building of equal Index; List.Find
            // returns null when none matches, leaving a null entry at that position. The loops for
            // lifts, escalators, zones and groups follow the same rule, and the hourly and final
            // handlers later depend on this position alignment.
            for (int lBatiment_Num = 0; lBatiment_Num < lBatiment_Number; lBatiment_Num++)
                this.m_Data_Batiment_Sortie_Collection[lBatiment_Num] =
                    lCOMETH_Data_Sortie_Batiment_C_Collection.Find
                    (
                        e => e.Index == m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num].Index
                    );

            for (int lAscenseur_Num = 0; lAscenseur_Num < lAscenseur_Number; lAscenseur_Num++)
                this.m_Data_Ascenseur_Sortie_Collection[lAscenseur_Num] =
                    lCOMETH_Data_Sortie_Ascenseur_C_Collection.Find
                    (
                        e => e.Index == m_RT_Data_Sortie_Ascenseur_C_Global_Collection[lAscenseur_Num].Index
                    );
            for (int lEscalator_Num = 0; lEscalator_Num < lEscalator_Number; lEscalator_Num++)
                this.m_Data_Escalator_Sortie_Collection[lEscalator_Num] =
                    lCOMETH_Data_Sortie_Escalator_C_Collection.Find
                    (
                        e => e.Index == m_RT_Data_Sortie_Escalator_C_Global_Collection[lEscalator_Num].Index
                    );

            for (int lZone_Num = 0; lZone_Num < lZone_Number; lZone_Num++)
                this.m_Data_Zone_Sortie_Collection[lZone_Num] =
                    lCOMETH_Data_Sortie_Zone_C_Collection.Find
                    (
                        e => e.Index == m_RT_Data_Sortie_Zone_C_Global_Collection[lZone_Num].Index
                    );

            for (int lGroupe_Num = 0; lGroupe_Num < lGroupe_Number; lGroupe_Num++)
                this.m_Data_Groupe_Sortie_Collection[lGroupe_Num] =
                lCOMETH_Data_Sortie_Groupe_C_Collection.Find
                (
                    e => e.Index == m_RT_Data_Sortie_Groupe_C_Global_Collection[lGroupe_Num].Index
                );

            // Calcul SREF zone et batiment après avoir recupéré SHAB/SHOB des groupes (modélisation fonction du Usage)
            Calcul_SREF_Zone_Batiment(aRT_Data_Projet);

            // The building SREF used below has just been set by Calcul_SREF_Zone_Batiment, which
            // must therefore run before this loop; every per-square-metre value here divides by it
            // or by a zone SREF.
            foreach (RT_Data_Sortie_Batiment_C lRT_Data_Sortie_Batiment_C in ListesortieBat)
            {
                // Copies each lift's engine results, dividing the four energies by 1000 and taking
                // O_Ndem and O_Tmobh unscaled. Find returns null for an Index missing from the
                // engine outputs, and the reads that follow would then fail.
                foreach (var lRT_Data_Sortie_Ascenseur_C in
                           lRT_Data_Sortie_Batiment_C.Data_Sortie_Ascenseur_C_Collection)
                {
                    var lCOMETH_Data_Sortie_Ascenseur = lCOMETH_Data_Sortie_Ascenseur_C_Collection.Find
                    (
                        e => e.Index == lRT_Data_Sortie_Ascenseur_C.Index
                    );
                    lRT_Data_Sortie_Ascenseur_C.O_Eti = lCOMETH_Data_Sortie_Ascenseur.O_Eti / 1000.0;
                    lRT_Data_Sortie_Ascenseur_C.O_Etm = lCOMETH_Data_Sortie_Ascenseur.O_Etm / 1000.0;
                    lRT_Data_Sortie_Ascenseur_C.O_Emoy = lCOMETH_Data_Sortie_Ascenseur.O_Emoy / 1000.0;
                    lRT_Data_Sortie_Ascenseur_C.O_Etot = lCOMETH_Data_Sortie_Ascenseur.O_Etot / 1000.0;
                    // Lift energy per square metre of building reference area. Example: O_Etot
                    // 500000 with building SREF 250 gives 500000 / 1000 / 250 = 2. A building SREF
                    // of 0 yields infinity or NaN, since the division is on doubles.
                    lRT_Data_Sortie_Ascenseur_C.m_O_Cef_asc = lCOMETH_Data_Sortie_Ascenseur.O_Etot / 1000.0 / lRT_Data_Sortie_Batiment_C.O_SREF;
                    lRT_Data_Sortie_Ascenseur_C.O_Ndem = lCOMETH_Data_Sortie_Ascenseur.O_Ndem;
                    lRT_Data_Sortie_Ascenseur_C.O_Tmobh = lCOMETH_Data_Sortie_Ascenseur.O_Tmobh;
                }

                // Escalator power and consumption are copied from the engine output without
                // scaling.
                foreach (var lRT_Data_Sortie_Escalator_C in
                        lRT_Data_Sortie_Batiment_C.Data_Sortie_Escalator_C_Collection)
                {
                    var lCOMETH_Data_Sortie_Escalator = lCOMETH_Data_Sortie_Escalator_C_Collection.Find
                    (
                        e => e.Index == lRT_Data_Sortie_Escalator_C.Index
                    );
                    lRT_Data_Sortie_Escalator_C.O_Pesc_h = lCOMETH_Data_Sortie_Escalator.O_Pesc_h;
                    lRT_Data_Sortie_Escalator_C.O_Cef_esc = lCOMETH_Data_Sortie_Escalator.O_Cef_esc;
                }

                // For each input zone, sums the SREF of the zones in the same building that share
                // its usage and passes that total to the group requirements. Example: a building
                // with office zones of SREF 100 and 200 and an apartment zone of 80 gives 300 for
                // each office zone and 80 for the apartment zone.
                foreach (var lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
                {
                    foreach (var lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                    {
                        double lSREF_Batiment_usage_zone = 0;

                        foreach (var lRT_Data_Sortie_Batiment_C_Usage in this.m_RT_Data_Sortie_Batiment_C_Global_Collection)
                        {
                            if (lRT_Data_Batiment.Index == lRT_Data_Sortie_Batiment_C_Usage.Index)
                            {
                                foreach (var lRT_Data_Sortie_Zone_C in lRT_Data_Sortie_Batiment_C_Usage.Data_Sortie_Zone_C_Collection)
                                {
                                    if (lRT_Data_Sortie_Zone_C.Usage == lRT_Data_Zone.Usage)
                                    {
                                        lSREF_Batiment_usage_zone += lRT_Data_Sortie_Zone_C.O_SREF;
                                    }
                                }

                            }
                        }

                        // Sets group SREF, Cep max, Cep nr max, the modulation factors and the
                        // BilanBEPOS thresholds for every group of the zone.
                        Calcul_Exigences_Reglementaires_Groupes(lRT_Data_Zone, aRT_Data_Projet.Simu.Altitude, lSREF_Batiment_usage_zone);

                    }
                }

                foreach (var lRT_Data_Sortie_Zone_C in lRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
                {
                    // Engine zone paired by Index. The series for lifts, escalators, parking
                    // lighting and parking ventilation are each summed, divided by 1000 and by the
                    // zone SREF to give values per square metre.
                    var lCOMETH_Data_Sortie_Zone = lCOMETH_Data_Sortie_Zone_C_Collection.Find
                                                (
                                                    e => e.Index == lRT_Data_Sortie_Zone_C.Index
                                                );

                    lRT_Data_Sortie_Zone_C.O_Cef_asc =
                        lCOMETH_Data_Sortie_Zone.O_Wascenseurs.Sum() / 1000.0 / lRT_Data_Sortie_Zone_C.O_SREF;
                    lRT_Data_Sortie_Zone_C.O_Cef_esc =
                        lCOMETH_Data_Sortie_Zone.O_Wescalators.Sum() / 1000.0 / lRT_Data_Sortie_Zone_C.O_SREF;
                    lRT_Data_Sortie_Zone_C.O_Cef_park_ecl =
                        lCOMETH_Data_Sortie_Zone.O_Wecl_parkings.Sum() / 1000.0 / lRT_Data_Sortie_Zone_C.O_SREF;
                    lRT_Data_Sortie_Zone_C.O_Cef_park_vent =
                        lCOMETH_Data_Sortie_Zone.O_Wvent_parkings.Sum() / 1000.0 / lRT_Data_Sortie_Zone_C.O_SREF;

                    // Only apartment zones get a common-area lighting series:
                    // PostPro_EclairageCirculation builds it from the typology's mobility and the
                    // zone SREF, and its sum per square metre becomes O_Cef_circ_ecl_annuel. Every
                    // other usage gets 0.
                    if (RT_Usage.USA_Appartement == lRT_Data_Sortie_Zone_C.Usage)
                    {
                        var lPostPro_EclairageCirculation = new PostPro_EclairageCirculation
                                    (
                                                lRT_Data_Sortie_Zone_C.Typologie.Mobilite,
                                                lRT_Data_Sortie_Zone_C.O_SREF
                                     );

                        // The computed series replaces O_Wecl_parties_communes on the engine zone
                        // object, so any later reader of that engine output sees this common-area
                        // lighting.
                        lCOMETH_Data_Sortie_Zone.O_Wecl_parties_communes =
                            lPostPro_EclairageCirculation.O_Cef_circ_ecl;

                        lRT_Data_Sortie_Zone_C.O_Cef_circ_ecl_annuel =
                            lPostPro_EclairageCirculation.O_Cef_circ_ecl.Sum() / 1000.0/ lRT_Data_Sortie_Zone_C.O_SREF;
                    }
                    else
                    {
                        lRT_Data_Sortie_Zone_C.O_Cef_circ_ecl_annuel = 0;
                    }

                    // init SHAB SU zone
                    lRT_Data_Sortie_Zone_C.O_SHAB = 0;
                    lRT_Data_Sortie_Zone_C.O_SU = 0;

                    // Zone SHAB and SU are rebuilt from the group records, where only one of the
                    // two is non-zero, so a house or apartment zone ends with SU 0 and any other
                    // zone with SHAB 0.
                    foreach (var lRT_Data_Sortie_Groupe_C in
                            lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
                    {
                        // recup SHAB/SU groupe pour calcul SHAB/SU zone
                        lRT_Data_Sortie_Zone_C.O_SHAB += lRT_Data_Sortie_Groupe_C.O_SHAB;
                        lRT_Data_Sortie_Zone_C.O_SU += lRT_Data_Sortie_Groupe_C.O_SU;

                    }

                    //Calcul du forfait climatisation fictive
                    lRT_Data_Sortie_Zone_C.Cef_fr_elec_annuel_forfait_clim_fictive = 0;
                    foreach (var lRT_Data_Sortie_Groupe_C in
                            lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
                    {
                        // Engine group paired by Index within this zone. The group SREF is then
                        // recomputed as SU, or SHAB for house and apartment typologies, times the
                        // typology's SREF coefficient, the same rule
                        // Calcul_Exigences_Reglementaires_Groupe applies.
                        var lCOMETH_Data_Sortie_Groupe = lCOMETH_Data_Sortie_Zone.Data_Sortie_Groupe_Collection.Find
                       (
                           e => e.Index == lRT_Data_Sortie_Groupe_C.Index
                       );

                        //Calcul des SREF des groupes pour les calculs DH max
                        //distinction SU ou SHAB
                        if (lRT_Data_Sortie_Zone_C.Typologie.Usage != RT_Usage.USA_Maison && lRT_Data_Sortie_Zone_C.Typologie.Usage != RT_Usage.USA_Appartement)
                            lRT_Data_Sortie_Groupe_C.O_SREF = lRT_Data_Sortie_Groupe_C.O_SU * lRT_Data_Sortie_Zone_C.Typologie.Get_Coefficient_Multiplicatif_SREF();
                        else
                            lRT_Data_Sortie_Groupe_C.O_SREF = lRT_Data_Sortie_Groupe_C.O_SHAB * lRT_Data_Sortie_Zone_C.Typologie.Get_Coefficient_Multiplicatif_SREF();


                        // Récupération des données des degrés heures NC du groupe pour initialiser les NbDegresHeures, le Usage, et l'altitude
                        var lRT_Data_Sortie_Groupe_D = aRT_Data_Sortie_Projet.Groupe_Inconf_Collection.Find
                        (
                            e => e.Index == lRT_Data_Sortie_Groupe_C.Index
                        );
                        // Degree-hour data comes from the matching entry of
                        // Groupe_Inconf_Collection; when none exists the group keeps its earlier
                        // degree-hours, usage, altitude and type. Only groups whose type is the
                        // enum's default value then get a notional cooling allowance; the others
                        // are set to 0.
                        if (lRT_Data_Sortie_Groupe_D != null)
                        {
                            lRT_Data_Sortie_Groupe_C.O_NbDegresHeures = lRT_Data_Sortie_Groupe_D.O_NbDegresHeures;
                            lRT_Data_Sortie_Groupe_C.Usage = lRT_Data_Sortie_Groupe_D.Usage;
                            lRT_Data_Sortie_Groupe_C.Altitude = aRT_Data_Projet.Simu.Altitude;
                            lRT_Data_Sortie_Groupe_C.O_Type_Groupe = lRT_Data_Sortie_Groupe_D.O_Type_Groupe;
                        }
                       
                        //Calcul du besoin du forfait clim fictive uniquement pour les groupes
                        if (lRT_Data_Sortie_Groupe_C.O_Type_Groupe == default(E_Type_Groupe))
                        {
                            //Initialisation des variables de calcul
                            double NbDegresHeures = lRT_Data_Sortie_Groupe_C.O_NbDegresHeures;
                            // Below 350 degree-hours no allowance is computed; at or above it,
                            // only the excess over 350 counts.
                            double NbDegresHeuresMin = 350;
                            // SHAB holds the zone SREF here, so SHABSUDDFR below is the zone's
                            // reference area per dwelling.
                            double SHAB = lRT_Data_Sortie_Zone_C.O_SREF;
                            double nbLgt_zone = 0;
                            //Variable à l'exception de la climatisation, permet le calcul proportionnel à la surface co
                            RT_Oui_Non Isclim = RT_Oui_Non.Non;
                            E_Categorie_CE Categorie = default(E_Categorie_CE);

                            //Recupération du nombre de logement de la zone ainsi que de l'état de la climatisation des groupes correspondants
                            foreach (var lRT_Data_Batiment in lRT_Data_Projet.Batiment_Collection)
                            {
                                // Scans every building and zone of the stored project: the
                                // matching zone gives the dwelling count, and the matching group
                                // gives its CE category and air-conditioning flag. If several
                                // entries share an Index, the last one scanned wins; with no match
                                // the defaults set above remain.
                                foreach (var lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                                {
                                    if (lRT_Data_Zone.Index == lRT_Data_Sortie_Zone_C.Index)
                                    {
                                        nbLgt_zone = lRT_Data_Zone.NB_logement;
                                    }
                                    foreach (var lRT_Data_Groupe in lRT_Data_Zone.Groupe_Collection)
                                    {
                                        if (lRT_Data_Groupe.Index == lRT_Data_Sortie_Groupe_C.Index)
                                        {
                                            Categorie = lRT_Data_Groupe.Categorie_CE;
                                            Isclim = lRT_Data_Groupe.Is_Climatise;
                                        }
                                    }
                                }
                            }

                            //Calcul du degré heure Max sur la zone
                            string zoneString = RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString();
                            // Reference area per dwelling, used by the typology to pick the
                            // maximum degree-hours. Example: zone SREF 400 with 5 dwellings gives
                            // 80. A zone with 0 dwellings gives infinity or NaN here, since both
                            // operands are doubles.
                            double SHABSUDDFR = SHAB / nbLgt_zone;
                            double DHMax = lRT_Data_Sortie_Zone_C.Typologie.Get_DH_max(zoneString, SHABSUDDFR, Categorie, Isclim, lRT_Data_Sortie_Zone_C.Usage);

                            //Itération sur les degrés heures pour le groupe
                            if (NbDegresHeures > DHMax)
                                NbDegresHeures = DHMax;

                            // The degree-hours are first capped at DHMax. Example: 1200
                            // degree-hours with DHMax 900 become 900, which passes the 350
                            // threshold and turns on climFictiveActive.
                            if (NbDegresHeures >= NbDegresHeuresMin)
                            {
                                climFictiveActive = 1;
                                // Per-usage factor: 0.011 for houses and apartments, 0.009 for
                                // offices, 0.016 for hotel-restaurant and teaching. Any other
                                // usage keeps 0, which makes the allowance 0 while still raising
                                // the flag.
                                var puissance_moyenne_VEC = 0.0;
                                // The ratio depends on the altitude class and the ThBC climatic
                                // zone: one branch below 400 m, one from 400 m to 800 m, and a
                                // default branch for every other class, each with its own value
                                // for H1a through H3. A climatic zone not listed in a branch
                                // leaves 0.
                                var retraitZONEClimFictive = 0.0;
                                //VEC en kw en fonction de l'usage
                                if (lRT_Data_Sortie_Groupe_C.Usage == RT_Usage.USA_Appartement || lRT_Data_Sortie_Groupe_C.Usage == RT_Usage.USA_Maison)
                                {
                                    puissance_moyenne_VEC = 0.011;
                                }
                                else if (lRT_Data_Sortie_Groupe_C.Usage == RT_Usage.USA_Bureau)
                                {
                                    puissance_moyenne_VEC = 0.009;
                                }
                                else if (lRT_Data_Sortie_Groupe_C.Usage == RT_Usage.USA_Hotel_Restaurant ||
                                         lRT_Data_Sortie_Groupe_C.Usage == RT_Usage.USA_Enseignement)
                                {
                                    puissance_moyenne_VEC = 0.016;
                                }

                                //Ration en fonction de la zone climatique et de l'altitude
                                switch (lRT_Data_Sortie_Groupe_C.Altitude)
                                {
                                    case E_Classe_Altitude.Moins_400m:
                                    {
                                        if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H1a)
                                            retraitZONEClimFictive = 0.8;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H1b)
                                            retraitZONEClimFictive = 1;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H1c)
                                            retraitZONEClimFictive = 1;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H2a)
                                            retraitZONEClimFictive = 0.7;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H2b)
                                            retraitZONEClimFictive = 1;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H2c)
                                            retraitZONEClimFictive = 1.1;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H2d)
                                            retraitZONEClimFictive = 1.2;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H3)
                                            retraitZONEClimFictive = 1.2;

                                        break;
                                    }
                                    case E_Classe_Altitude.Entre_400m_Et_800m:
                                    {
                                        if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H1a)
                                            retraitZONEClimFictive = 0.6;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H1b)
                                            retraitZONEClimFictive = 0.8;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H1c)
                                            retraitZONEClimFictive = 0.8;

                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H2a)
                                            retraitZONEClimFictive = 0.5;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H2b)
                                            retraitZONEClimFictive = 0.8;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H2c)
                                            retraitZONEClimFictive = 0.9;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H2d)
                                            retraitZONEClimFictive = 1;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H3)
                                            retraitZONEClimFictive = 1;

                                        break;
                                    }
                                    default:
                                    {
                                        if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC == E_Zone_Climatique.H1a)
                                            retraitZONEClimFictive = 0.4;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H1b)
                                            retraitZONEClimFictive = 0.6;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H1c)
                                            retraitZONEClimFictive = 0.6;

                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H2a)
                                            retraitZONEClimFictive = 0.3;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H2b)
                                            retraitZONEClimFictive = 0.6;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H2c)
                                            retraitZONEClimFictive = 0.7;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H2d)
                                            retraitZONEClimFictive = 0.8;
                                        else if (RT_DonneesSimulations.Instance.Zone_Climatique_ThBC ==
                                                 E_Zone_Climatique.H3)
                                            retraitZONEClimFictive = 0.8;

                                        break;
                                    }
                                }

                                // The climate ratio is scaled by the usage factor to give the rate
                                // applied per degree-hour.
                                retraitZONEClimFictive *= puissance_moyenne_VEC;

                                // The allowance grows linearly with degree-hours above 350.
                                // Example: an apartment (0.011) in H2a below 400 m (0.7) gives
                                // 0.0077; with 900 capped degree-hours, 0.0077 × (900 − 350) / 2.3
                                // ≈ 1.84. The zone then adds it weighted by group SREF over zone
                                // SREF, for instance 1.84 × 60 / 120 = 0.92.
                                lRT_Data_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive = retraitZONEClimFictive * (NbDegresHeures - NbDegresHeuresMin) / 2.3;
                            }
                        }
                        else
                        {
                            lRT_Data_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive = 0;
                        }

                        //Recupération du forfait en fonction de la SREF
                        lRT_Data_Sortie_Zone_C.Cef_fr_elec_annuel_forfait_clim_fictive +=
                            lRT_Data_Sortie_Groupe_C.Cef_fr_elec_annuel_forfait_clim_fictive *
                            lRT_Data_Sortie_Groupe_C.O_SREF / lRT_Data_Sortie_Zone_C.O_SREF;

                    }

                    // The building allowance adds each zone's value weighted by zone SREF over
                    // building SREF. Example: a zone value of 2 with SREF 100 in a building of
                    // SREF 400 adds 0.5. The building field is only added to here, never reset
                    // first.
                    lRT_Data_Sortie_Batiment_C.Cef_fr_elec_annuel_forfait_clim_fictive +=
                        lRT_Data_Sortie_Zone_C.Cef_fr_elec_annuel_forfait_clim_fictive *
                        lRT_Data_Sortie_Zone_C.O_SREF / lRT_Data_Sortie_Batiment_C.O_SREF;
                }
            }

            #region Calcul SREF Réf 3 Batiment
            // A second pass of the per-usage area sum and group requirements over every zone, run
            // once after all buildings are processed; the weighted Cep averages below read the
            // values it leaves on the group records.
            foreach (var lRT_Data_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                double lSREF_Batiment = 0;

                foreach (var lRT_Data_Sortie_Batiment_C in this.m_RT_Data_Sortie_Batiment_C_Global_Collection)
                {
                    if (lRT_Data_Batiment.Index == lRT_Data_Sortie_Batiment_C.Index)
                    {
                        lSREF_Batiment = lRT_Data_Sortie_Batiment_C.O_SREF;
                    }
                }

                foreach (var lRT_Data_Zone in lRT_Data_Batiment.Zone_Collection)
                {
                    double lSREF_Batiment_usage_zone = 0;
                    foreach (var lRT_Data_Sortie_Batiment_C in this.m_RT_Data_Sortie_Batiment_C_Global_Collection)
                    {
                        if (lRT_Data_Batiment.Index == lRT_Data_Sortie_Batiment_C.Index)
                        {
                            foreach (var lRT_Data_Sortie_Zone_C in lRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
                            {
                                if (lRT_Data_Sortie_Zone_C.Usage == lRT_Data_Zone.Usage)
                                {
                                    lSREF_Batiment_usage_zone += lRT_Data_Sortie_Zone_C.O_SREF;
                                }
                            }

                        }
                    }

                    Calcul_Exigences_Reglementaires_Groupes(lRT_Data_Zone, aRT_Data_Projet.Simu.Altitude, lSREF_Batiment_usage_zone);

                }
            }

            // Accumulators for SREF-weighted sums, reset per building and per zone inside the
            // loops.
            double lCep_Max = 0;
            double lCep_nr_Max = 0;
            double lCep_Max_SREF_Groupe = 0;
            double lCep_nr_Max_SREF_Groupe = 0;
            double lMccat_SREF_Groupe = 0;

            //Calcul des Cep Max et CEp max nr Zone
            foreach (var lRT_Data_Sortie_Batiment_C in m_RT_Data_Sortie_Batiment_C_Global_Collection)
            {
                lCep_Max = 0;
                lCep_nr_Max = 0;

                foreach (var lRT_Data_Sortie_Zone_C in lRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
                {
                    lCep_Max_SREF_Groupe = 0;
                    lCep_nr_Max_SREF_Groupe = 0;
                    lMccat_SREF_Groupe = 0;

                    foreach (
                        var lRT_Data_Sortie_Groupe_C in lRT_Data_Sortie_Zone_C.Data_Sortie_Groupe_C_Collection)
                    {
                        //pondération des Cep max et cep max hors renouvelable par SREF de groupes
                        lCep_Max_SREF_Groupe += lRT_Data_Sortie_Groupe_C.O_Cep_Max * lRT_Data_Sortie_Groupe_C.O_SREF;
                        // Zone Cep max, Cep nr max and Mccat are group values weighted by group
                        // SREF and divided by the zone SREF; building values weight zone results
                        // by zone SREF over building SREF. Example: groups at 100 and 80 with SREF
                        // 60 and 40 in a zone of SREF 100 give (6000 + 3200) / 100 = 92. A zone or
                        // building SREF of 0 gives NaN or infinity.
                        lCep_nr_Max_SREF_Groupe += lRT_Data_Sortie_Groupe_C.O_Cep_nr_Max * lRT_Data_Sortie_Groupe_C.O_SREF;
                        lMccat_SREF_Groupe += lRT_Data_Sortie_Groupe_C.O_Mccat * lRT_Data_Sortie_Groupe_C.O_SREF;
                    }

                    //Calcule des Cep précédant en moyenne sur la zone
                    lRT_Data_Sortie_Zone_C.O_Mccat = lMccat_SREF_Groupe / lRT_Data_Sortie_Zone_C.O_SREF;
                    lRT_Data_Sortie_Zone_C.O_Cep_Max = lCep_Max_SREF_Groupe / lRT_Data_Sortie_Zone_C.O_SREF;
                    lRT_Data_Sortie_Zone_C.O_Cep_nr_Max = lCep_nr_Max_SREF_Groupe / lRT_Data_Sortie_Zone_C.O_SREF;

                    //modification de aRT_Data_Sortie_Batiment
                    lCep_Max += lRT_Data_Sortie_Zone_C.O_Cep_Max * lRT_Data_Sortie_Zone_C.O_SREF;
                    lCep_nr_Max += lRT_Data_Sortie_Zone_C.O_Cep_nr_Max * lRT_Data_Sortie_Zone_C.O_SREF;
                }

                //Calcule des Cep précédant en moyenne sur le bâtiment
                lRT_Data_Sortie_Batiment_C.O_Cep_Max = lCep_Max / lRT_Data_Sortie_Batiment_C.O_SREF;
                lRT_Data_Sortie_Batiment_C.O_Cep_nr_Max = lCep_nr_Max / lRT_Data_Sortie_Batiment_C.O_SREF;
            }
            #endregion

            // Drops the flat engine-output lists; the arrays still hold the paired objects for the
            // handlers.
            lCOMETH_Data_Sortie_Groupe_C_Collection = null;
            lCOMETH_Data_Sortie_Zone_C_Collection = null;
            lCOMETH_Data_Sortie_Batiment_C_Collection = null;

            // Registers the final and hourly handlers. Each call to Initialisation adds another
            // subscription and Clear removes one of each, so the calls must be matched for the
            // handlers to stop running.
            Cadenceur.OnFinalization += new EventHandler(Post_Traitement_Final);

            Cadenceur.OnEndHour += new EventHandler(Post_Traitement_Horaire);
        }

        /// <summary>
        /// Calcul horaire des sorties du modele DONNEES_SORTIE_C
        /// </summary>
        /// <param name="Sender"></param>
        /// <param name="e"></param>
        private void Post_Traitement_Horaire(object Sender, EventArgs e)
        {
            // Runs at each hour end: every group, then every zone, then every building is passed
            // with the engine object at the same array position. A null array entry left by a
            // failed Index match is passed on unchanged.
            int lGroupe_Number = m_RT_Data_Sortie_Groupe_C_Global_Collection.Count;

            for (int lGroupe_Num = 0; lGroupe_Num < lGroupe_Number; lGroupe_Num++)
            {
                m_PostPro_RT_Calcul_Groupe_C.Post_Traitement_Horaire
                (
                    m_RT_Data_Sortie_Groupe_C_Global_Collection[lGroupe_Num],
                    m_Data_Groupe_Sortie_Collection[lGroupe_Num]
                );
            }

            int lZone_Number = m_RT_Data_Sortie_Zone_C_Global_Collection.Count;

            for (int lZone_Num = 0; lZone_Num < lZone_Number; lZone_Num++)
            {
                m_PostPro_RT_Calcul_Zone_C.Post_Traitement_Horaire
                        (
                            m_RT_Data_Sortie_Zone_C_Global_Collection[lZone_Num],
                            m_Data_Zone_Sortie_Collection[lZone_Num]
                        );
            }

            int lBatiment_Number = m_RT_Data_Sortie_Batiment_C_Global_Collection.Count;

            for (int lBatiment_Num = 0; lBatiment_Num < lBatiment_Number; lBatiment_Num++)
            {
                m_PostPro_RT_Calcul_Batiment_C.Post_Traitement_Horaire
                        (
                            m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num],
                            m_Data_Batiment_Sortie_Collection[lBatiment_Num]
                        );
            }
        }

        /// <summary>
        /// Calcul final des sorties du modele DONNEES_SORTIE_C
        /// </summary>
        /// <param name="Sender"></param>
        /// <param name="e"></param>
        void Post_Traitement_Final(object Sender, EventArgs e)
        {
            // Récupération du nombre de batiments et du nombre de groupes
            int lBatiment_Number = m_RT_Data_Sortie_Batiment_C_Global_Collection.Count;
            // Groups are finalised before their zones, and zones before buildings, so each level's
            // final step runs after the one below it.
            int lZone_Number = m_RT_Data_Sortie_Zone_C_Global_Collection.Count;
            int lGroupe_Number = m_RT_Data_Sortie_Groupe_C_Global_Collection.Count;

            for (int lGroupe_Num = 0; lGroupe_Num < lGroupe_Number; lGroupe_Num++)
            {
                m_PostPro_RT_Calcul_Groupe_C.Post_Traitement_Final
                (
                    m_RT_Data_Sortie_Groupe_C_Global_Collection[lGroupe_Num],
                    m_Data_Groupe_Sortie_Collection[lGroupe_Num]
                );
            }

            for (int lZone_Num = 0; lZone_Num < lZone_Number; lZone_Num++)
            {
                // The zone final step runs once per group of the zone, each time with that group,
                // so a zone with three groups is finalised three times and a zone without groups
                // not at all.
                foreach (RT_Data_Sortie_Groupe_C groupe in m_RT_Data_Sortie_Zone_C_Global_Collection[lZone_Num].Data_Sortie_Groupe_C_Collection)
                {
                    m_PostPro_RT_Calcul_Zone_C.Post_Traitement_Final
                    (
                        m_RT_Data_Sortie_Zone_C_Global_Collection[lZone_Num],
                        m_Data_Zone_Sortie_Collection[lZone_Num],
                        groupe
                    );
                }
            }

            for (int lBatiment_Num = 0; lBatiment_Num < lBatiment_Number; lBatiment_Num++)
            {
                // The building final step receives the building's zone records; after it the main
                // energy vector is chosen, and only then the main generator.
                m_PostPro_RT_Calcul_Batiment_C.Post_Traitement_Final
                (
                    m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num],
                    m_Data_Batiment_Sortie_Collection[lBatiment_Num],
                    m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num].Data_Sortie_Zone_C_Collection
                );

                get_main_energy_vector_per_usage(m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num], lRT_Data_Projet);

                // get_main_generator_per_usage reads vecteur_energie_principal_ch, _ecs and _fr,
                // so it must follow get_main_energy_vector_per_usage for the same building.
                get_main_generator_per_usage(m_RT_Data_Sortie_Batiment_C_Global_Collection[lBatiment_Num], lRT_Data_Projet);
            }
        }

        public void get_main_energy_vector_per_usage(RT_Data_Sortie_Batiment_C sortie_Batiment_C, RT_Data_Projet aRT_Data_Projet)
        {
            // Rows are heating, hot water and cooling; columns are energy carriers as labelled
            // below, with solar thermal in column 12. Each cell holds a building annual
            // consumption rounded to 0.1, and the largest cell in a row names that usage's main
            // vector.
            double[,] ListeEnergieUsageMax = new double[3, 13];
            // Counts storages over all generations. With zero storages the loops below never reach
            // their body, so the division by this count never runs and the solar column stays 0.
            int lNb_Stockage = 0;
            foreach (var lGeneration_Stockage in aRT_Data_Projet.Generation_Collection)
                foreach (IRT_Data_Production_Stockage lStockage in lGeneration_Stockage.Production_Stockage_ECS_Collection)
                    lNb_Stockage++;
            foreach (var lRT_Data_Generation in aRT_Data_Projet.Generation_Collection)
            {
                foreach (IRT_Data_Production_Stockage lData_Production_Stockage_ECS in lRT_Data_Generation.Production_Stockage_ECS_Collection)
                {
                    foreach (RT_Data_Sortie_Zone_C lRT_Data_Sortie_Zone_C in sortie_Batiment_C.Data_Sortie_Zone_C_Collection)
                    {
                        // Each zone's solar yield per m², divided by 1000, is shared equally among
                        // all storages of all generations. A mixed storage splits its share half to
                        // heating and half to hot water; any other storage puts it all on hot
                        // water. Example: 40000 over 100 m² gives 0.2 on each row when mixed, or
                        // 0.4 on hot water otherwise. Each term is rounded to 0.1 before summing.
                        if (lData_Production_Stockage_ECS is RT_Data_Production_Stockage && (((RT_Data_Production_Stockage)lData_Production_Stockage_ECS).Type_prod_stockage == RT_Type_Ballon.Mixte || ((RT_Data_Production_Stockage)lData_Production_Stockage_ECS).Type_prod_stockage == RT_Type_Ballon.Mixte_Appoint))
                        {
                            // combiner les valeurs brutes et vécteur principal
                            ListeEnergieUsageMax[0, 12] += Math.Round(lRT_Data_Sortie_Zone_C.O_E_Sol_zone/lRT_Data_Sortie_Zone_C.O_SREF/2/1000/lNb_Stockage,1);
                            ListeEnergieUsageMax[1, 12] += Math.Round(lRT_Data_Sortie_Zone_C.O_E_Sol_zone/lRT_Data_Sortie_Zone_C.O_SREF/2/1000/lNb_Stockage,1);
                        }
                        else
                        {
                            ListeEnergieUsageMax[1, 12] += Math.Round(lRT_Data_Sortie_Zone_C.O_E_Sol_zone/lRT_Data_Sortie_Zone_C.O_SREF/1000/lNb_Stockage,1);
                        }
                    }
                }
            }

            // col 0 : gaz
            ListeEnergieUsageMax[0, 0] = Math.Round(sortie_Batiment_C.O_Cef_gaz_imp_ch_annuel, 1);
            ListeEnergieUsageMax[1, 0] = Math.Round(sortie_Batiment_C.O_Cef_gaz_imp_ecs_annuel, 1);
            ListeEnergieUsageMax[2, 0] = Math.Round(sortie_Batiment_C.O_Cef_gaz_imp_fr_annuel, 1);
            // col 1 : GPL
            // col 2 : Fioul 
            ListeEnergieUsageMax[0, 2] = Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_ch_annuel, 1);
            ListeEnergieUsageMax[1, 2] = Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_ecs_annuel, 1);
            ListeEnergieUsageMax[2, 2] = Math.Round(sortie_Batiment_C.O_Cef_fioul_imp_fr_annuel, 1);
            // col 3 : Charbon
            // col 4 à 6 : Bois (chaudière)
            ListeEnergieUsageMax[0, 4] = Math.Round(sortie_Batiment_C.O_Cef_boisgranchaud_imp_ch_annuel, 1);
            ListeEnergieUsageMax[1, 4] = Math.Round(sortie_Batiment_C.O_Cef_boisgranchaud_imp_ecs_annuel, 1);
            ListeEnergieUsageMax[0, 5] = Math.Round(sortie_Batiment_C.O_Cef_boisbuchchaud_imp_ch_annuel, 1);
            ListeEnergieUsageMax[1, 5] = Math.Round(sortie_Batiment_C.O_Cef_boisbuchchaud_imp_ecs_annuel, 1);
            ListeEnergieUsageMax[0, 6] = Math.Round(sortie_Batiment_C.O_Cef_boisplaqchaud_imp_ch_annuel, 1);
            ListeEnergieUsageMax[1, 6] = Math.Round(sortie_Batiment_C.O_Cef_boisplaqchaud_imp_ecs_annuel, 1);
            // col 7 à 9 : Bois (poêle)
            ListeEnergieUsageMax[0, 7] = Math.Round(sortie_Batiment_C.O_Cef_boisgranpoel_imp_ch_annuel, 1);
            ListeEnergieUsageMax[1, 7] = Math.Round(sortie_Batiment_C.O_Cef_boisgranpoel_imp_ecs_annuel, 1);
            ListeEnergieUsageMax[0, 8] = Math.Round(sortie_Batiment_C.O_Cef_boisbuchpoel_imp_ch_annuel, 1);
            ListeEnergieUsageMax[1, 8] = Math.Round(sortie_Batiment_C.O_Cef_boisbuchpoel_imp_ecs_annuel, 1);
            ListeEnergieUsageMax[0, 9] = Math.Round(sortie_Batiment_C.O_Cef_boisplaqpoel_imp_ch_annuel, 1);
            ListeEnergieUsageMax[1, 9] = Math.Round(sortie_Batiment_C.O_Cef_boisplaqpoel_imp_ecs_annuel, 1);
            // col 10 : Electricité 
            ListeEnergieUsageMax[0, 10] = Math.Round(sortie_Batiment_C.O_Cef_elec_imp_ch_annuel, 1);
            ListeEnergieUsageMax[1, 10] = Math.Round(sortie_Batiment_C.O_Cef_elec_imp_ecs_annuel, 1);
            ListeEnergieUsageMax[2, 10] = Math.Round(sortie_Batiment_C.O_Cef_elec_imp_fr_annuel, 1);
            // col 11 : Reseau Enr
            ListeEnergieUsageMax[0, 11] = Math.Round(sortie_Batiment_C.O_Cef_reseau_imp_ch_annuel, 1);
            ListeEnergieUsageMax[1, 11] = Math.Round(sortie_Batiment_C.O_Cef_reseau_imp_ecs_annuel, 1);
            ListeEnergieUsageMax[2, 11] = Math.Round(sortie_Batiment_C.O_Cef_reseau_imp_fr_annuel, 1);

            // Columns map to entries of this array through lIndex_Energie: 0 Gaz, 1 GPL, 2 Fioul,
            // 3 Charbon, 4 BoisGranule, 5 and 8 BoisBuche, 6 and 9 BoisPlaquette, 7 Granule, 10
            // Electricite, 11 Reseau, 12 SolaireThermique. Columns 1 and 3 are never filled, so
            // GPL and Charbon stay 0 and cannot be chosen; EnergiePompeAChaleur and Bois have no
            // column.
            E_PEBN_Energie_Principale[] Liste_Energie_principal =
                {
                    E_PEBN_Energie_Principale.Aucune,
                    E_PEBN_Energie_Principale.EnergiePompeAChaleur,
                    E_PEBN_Energie_Principale.Gaz,
                    E_PEBN_Energie_Principale.GPL,
                    E_PEBN_Energie_Principale.Fioul,
                    E_PEBN_Energie_Principale.Charbon,
                    E_PEBN_Energie_Principale.Bois,
                    E_PEBN_Energie_Principale.Granule,
                    E_PEBN_Energie_Principale.BoisGranule,
                    E_PEBN_Energie_Principale.BoisPlaquette,
                    E_PEBN_Energie_Principale.BoisBuche,
                    E_PEBN_Energie_Principale.Electricite,
                    E_PEBN_Energie_Principale.Reseau,
                    E_PEBN_Energie_Principale.SolaireThermique,
                };
            // Entry of Liste_Energie_principal for each column of ListeEnergieUsageMax.
            int[] lIndex_Energie = { 2, 3, 4, 5, 8, 10, 9, 7, 10, 9, 11, 12, 13 };

            // Chauffage //
            // sélection valeur dans ListeEnergieUsageMax par usage
            // Energie principale par usage
            sortie_Batiment_C.vecteur_energie_principal_ch = Liste_Energie_principal[0];
            // A row of zeros leaves Aucune.
            // Aucune then makes the generator search for that usage return Dummy.
            double lMax_ch = 0;
            // Strict greater-than keeps the first column on ties and ignores zeros and negatives.
            // Example: gas 12.3 and electricity 12.3 keep Gaz; gas 5.0 and network 8.2 give
            // Reseau.
            for (int i = 0; i < 13; i++)
            {
                if (lMax_ch < ListeEnergieUsageMax[0, i])
                {
                    lMax_ch = ListeEnergieUsageMax[0, i];
                    sortie_Batiment_C.vecteur_energie_principal_ch = Liste_Energie_principal[lIndex_Energie[i]];
                }
            }

            // ECS //
            // sélection valeur dans ListeEnergieUsageMax par usage
            // Energie principale par usage
            sortie_Batiment_C.vecteur_energie_principal_ecs = Liste_Energie_principal[0];
            double lMax_ecs = 0;
            // Hot water uses the same rule over its row, where the solar column filled from
            // storages can win; mixed storages put solar into the heating row as well.
            for (int i = 0; i < 13; i++)
            {
                if (lMax_ecs < ListeEnergieUsageMax[1, i])
                {
                    lMax_ecs = ListeEnergieUsageMax[1, i];
                    sortie_Batiment_C.vecteur_energie_principal_ecs = Liste_Energie_principal[lIndex_Energie[i]];
                }
            }

            // Froid //
            // sélection valeur dans ListeEnergieUsageMax par usage
            // Energie principale par usage
            sortie_Batiment_C.vecteur_energie_principal_fr = Liste_Energie_principal[0];
            double lMax_fr = 0;
            // The cooling row has only gas, oil, electricity and network cells, so only those
            // vectors or Aucune can result.
            for (int i = 0; i < 13; i++)
            {
                if (lMax_fr < ListeEnergieUsageMax[2, i])
                {
                    lMax_fr = ListeEnergieUsageMax[2, i];
                    sortie_Batiment_C.vecteur_energie_principal_fr = Liste_Energie_principal[lIndex_Energie[i]];
                }
            }
        }
        public void get_main_generator_per_usage(RT_Data_Sortie_Batiment_C sortieBatC, RT_Data_Projet aRT_Data_Projet)
        {
            // Each kind starts as a new emitter; if no emitter of that kind qualifies, the new one
            // stays, and the generation lookup below runs only when its distribution reference is
            // non-null.
            RT_Data_Emetteur emitterChauds = new RT_Data_Emetteur();
            RT_Data_Emetteur emitterFroids = new RT_Data_Emetteur();
            RT_Data_Emetteur_ECS emitterECS = new RT_Data_Emetteur_ECS();

            // Starting at -1 lets an emitter whose weighted ratio is 0 still be selected. The
            // weight is the emitter's ratio times its group's SHAB + SU, and the scan covers every
            // group of every building in the project, not only the building passed in; on equal
            // values the first one found stays. Example: ratio 0.5 on 200 m² (100) beats ratio 1.0
            // on 80 m² (80).
            double ratioMaxS_ch = -1;
            double ratioMaxS_Fr = -1;
            double ratioMaxS_ECS = -1;
            foreach (RT_Data_Batiment lData_Batiment in aRT_Data_Projet.Batiment_Collection)
            {
                foreach (RT_Data_Zone Data_zone in lData_Batiment.Zone_Collection)
                {
                    foreach (RT_Data_Groupe groupe in Data_zone.Groupe_Collection)
                    {
                        foreach (RT_Data_Emetteur emetteur in groupe.Emetteur_Collection)
                        {
                            if (emetteur.Is_emetteur_chaud == RT_Oui_Non.Oui)
                            {
                                if (ratioMaxS_ch < (emetteur.Rat_s_ch * (groupe.SHAB + groupe.SU)))
                                {
                                    ratioMaxS_ch = emetteur.Rat_s_ch * (groupe.SHAB + groupe.SU);
                                    emitterChauds = emetteur;
                                }
                            }
                            if (emetteur.Is_emetteur_froid == RT_Oui_Non.Oui)
                            {
                                if (ratioMaxS_Fr < emetteur.Rat_s_fr * (groupe.SHAB + groupe.SU))
                                {
                                    ratioMaxS_Fr = emetteur.Rat_s_fr * (groupe.SHAB + groupe.SU);
                                    emitterFroids = emetteur;
                                }
                            }
                        }

                        foreach (RT_Data_Emetteur_ECS emetteur in groupe.Emetteur_ECS_Collection)
                        {
                            if(ratioMaxS_ECS < emetteur.Rat_em_e * (groupe.SHAB + groupe.SU))
                            {
                                ratioMaxS_ECS = emetteur.Rat_em_e * (groupe.SHAB + groupe.SU);
                                emitterECS = emetteur;
                            }
                        }
                    }
                }
            }

            // Each usage starts from a new generation tied to the project; it is replaced only
            // when a distribution chain leads to an existing generation.
            RT_Data_Generation RTGenerateurChauffage_Data = new RT_Data_Generation();
            RTGenerateurChauffage_Data.projetParentData = aRT_Data_Projet;
            RT_Data_Generation RTGenerateurFR_Data = new RT_Data_Generation();
            RTGenerateurFR_Data.projetParentData = aRT_Data_Projet;
            RT_Data_Generation RTGenerateurECS_Data = new RT_Data_Generation();
            RTGenerateurECS_Data.projetParentData = aRT_Data_Projet;


            #region Recuperation des generateurs
            // Heating chain: the emitter's group distribution gives Id_Dist_1re, the intergroup
            // heating distribution with that Index gives Id_Gen, and the generation with that
            // Index is taken. The first match at each step ends the search; if any step fails, the
            // new generation from above is kept.
            if (emitterChauds.Distribution_Groupe_Chaud != null)
            {
                int idDistribution = emitterChauds.Distribution_Groupe_Chaud.Id_Dist_1re;
                foreach (RT_Data_Distribution_Intergroupe_Chaud distrib in aRT_Data_Projet.Distribution_Intergroupe_Chaud_Collection)
                {
                    if (distrib.Index == idDistribution)
                    {
                        foreach (RT_Data_Generation gen in aRT_Data_Projet.Generation_Collection)
                        {
                            if (gen.Index == distrib.Id_Gen)
                            {
                                RTGenerateurChauffage_Data = gen;
                                break;
                            }
                        }
                        break;
                    }
                }
            }
            // Cooling follows the same chain through the intergroup cooling distributions.
            if (emitterFroids.Distribution_Groupe_Froid != null)
            {
                int idDistribution = emitterFroids.Distribution_Groupe_Froid.Id_Dist_1re;
                foreach (RT_Data_Distribution_Intergroupe_Froid distrib in aRT_Data_Projet.Distribution_Intergroupe_Froid_Collection)
                {
                    if (distrib.Index == idDistribution)
                    {
                        foreach (RT_Data_Generation gen in aRT_Data_Projet.Generation_Collection)
                        {
                            if (gen.Index == distrib.Id_Gen)
                            {
                                RTGenerateurFR_Data = gen;
                                break;
                            }
                        }
                        break;
                    }
                }
            }
            if (emitterECS.Distribution_Groupe_ECS != null)
            {
                // Hot water uses Id_Dist_Primaire instead and searches only when it is positive
                // and intergroup hot-water distributions exist.
                if (emitterECS.Distribution_Groupe_ECS.Id_Dist_Primaire > 0 && aRT_Data_Projet.Distribution_Intergroupe_ECS_Collection.Count > 0)
                {
                    int idDistribution = emitterECS.Distribution_Groupe_ECS.Id_Dist_Primaire;
                    foreach (var distrib in aRT_Data_Projet.Distribution_Intergroupe_ECS_Collection)
                    {
                        if (distrib.Index == idDistribution)
                        {
                            foreach (RT_Data_Generation gen in aRT_Data_Projet.Generation_Collection)
                            {
                                if (gen.Index == distrib.Id_Gen)
                            {
                                    RTGenerateurECS_Data = gen;
                                    break;
                                }
                            }
                            break;
                        }
                    }
                }
            }

            #endregion

            // préparation 
            List<Liste_Generateur_Generale> LesGenerateursCh = new List<Liste_Generateur_Generale>();
            List<Liste_Generateur_Generale> LesGenerateursECS = new List<Liste_Generateur_Generale>();
            List<Liste_Generateur_Generale> LesGenerateursFR = new List<Liste_Generateur_Generale>();

            // The usage lists are recreated on each call, so repeated calls for several buildings
            // do not accumulate duplicate modes.
            ListeUsageCh = new List<RT_Types_Fonctionnements_Generateur>();
            ListeUsageFR = new List<RT_Types_Fonctionnements_Generateur>();
            ListeUsageECS = new List<RT_Types_Fonctionnements_Generateur>();

            creationListeUsageCH();
            creationListeUsageFR();
            creationListeUsageECS();

            // chauffage
            foreach (IRT_Data_Production_Stockage stockage in RTGenerateurChauffage_Data.Production_Stockage_ECS_Collection)
            {
                // Heating candidates come first from the sources of each storage of the heating
                // generation, with the storage passed along for branches that read its supply mode
                // and priority, then from the generation's direct generators with no storage. Only
                // storages of type RT_Data_Production_Stockage reach the helper in the storage
                // pass.
                foreach (IRT_Data_Generateur gen in stockage.Source_Ballon_Base_Collection)
                {
                    if (stockage is RT_Data_Production_Stockage)
                        creation_liste_generateur_par_Id_Fou_GenCH(LesGenerateursCh, gen, RT_Types_Fonctionnements_Generateur.Chauffage, (RT_Data_Production_Stockage)stockage);

                }
            }
            foreach (IRT_Data_Generateur gen in RTGenerateurChauffage_Data.Generateur_Collection)
            {
                creation_liste_generateur_par_Id_Fou_GenCH(LesGenerateursCh, gen, RT_Types_Fonctionnements_Generateur.Chauffage, null);
            }

            // ECS 
            foreach (var stockage in RTGenerateurECS_Data.Production_Stockage_ECS_Collection)
            {
                // Hot-water candidates follow the same two passes; the hot-water helper takes the
                // storage as an interface, so other storage types such as
                // T5_BELDAVIO_PACF7_Ballon_stockage_Data can be passed to it too.
                foreach (IRT_Data_Generateur gen in stockage.Source_Ballon_Base_Collection)
                {
                    if (stockage is RT_Data_Production_Stockage)
                        creation_liste_generateur_par_Id_Fou_GenECS(LesGenerateursECS, gen, RT_Types_Fonctionnements_Generateur.ECS, (RT_Data_Production_Stockage)stockage);
                    if (stockage is T5_BELDAVIO_PACF7_Ballon_stockage_Data)
                    {
                        foreach (IRT_Data_Source_Ballon_Base gen2 in stockage.Source_Ballon_Base_Collection)
                        {
                            creation_liste_generateur_par_Id_Fou_GenECS(LesGenerateursECS, gen, RT_Types_Fonctionnements_Generateur.ECS, stockage);
                            
                        }
                    }
                } 
            }
            foreach (IRT_Data_Generateur gen in RTGenerateurECS_Data.Generateur_Collection)
            {
                creation_liste_generateur_par_Id_Fou_GenECS(LesGenerateursECS, gen, RT_Types_Fonctionnements_Generateur.ECS, null);
            }

            // froid 
            foreach (IRT_Data_Production_Stockage stockage in RTGenerateurFR_Data.Production_Stockage_ECS_Collection)
            {
                // Cooling candidates use the same two passes with the cooling helper.
                foreach (IRT_Data_Generateur gen in stockage.Source_Ballon_Base_Collection)
                {
                    if (stockage is RT_Data_Production_Stockage)
                        creation_liste_generateur_par_Id_Fou_GenFR(LesGenerateursFR, gen, RT_Types_Fonctionnements_Generateur.Froid, (RT_Data_Production_Stockage)stockage);
                }
            }
            foreach (IRT_Data_Generateur gen in RTGenerateurFR_Data.Generateur_Collection)
            {
                creation_liste_generateur_par_Id_Fou_GenFR(LesGenerateursFR, gen, RT_Types_Fonctionnements_Generateur.Froid, null);

            }
            


            // Keeps only candidates whose energy equals the main heating vector. The copy is
            // filtered while the original is iterated, since removing from a list inside its own
            // foreach throws. An Aucune vector discards the list, so the generator becomes Dummy.
            if (sortieBatC.vecteur_energie_principal_ch != E_PEBN_Energie_Principale.Aucune)
            {
                List<Liste_Generateur_Generale> templist = new List<Liste_Generateur_Generale>();
                foreach (Liste_Generateur_Generale generateur in LesGenerateursCh)
                {
                    templist.Add(generateur);
                }

                foreach (Liste_Generateur_Generale generateur in LesGenerateursCh)
                {
                    if (generateur.energieGen != sortieBatC.vecteur_energie_principal_ch)
                        templist.Remove(generateur);
                }

                LesGenerateursCh = templist;
            }
            else
                LesGenerateursCh = null;

            // Same filter for hot water against vecteur_energie_principal_ecs.
            if (sortieBatC.vecteur_energie_principal_ecs != E_PEBN_Energie_Principale.Aucune)
            {
                List<Liste_Generateur_Generale> templist = new List<Liste_Generateur_Generale>();
                foreach (Liste_Generateur_Generale generateur in LesGenerateursECS)
                {
                    templist.Add(generateur);
                }

                foreach (Liste_Generateur_Generale generateur in LesGenerateursECS)
                {

                    if (generateur.energieGen != sortieBatC.vecteur_energie_principal_ecs)

                        templist.Remove(generateur);
                }

                LesGenerateursECS = templist;
            }
            else
                LesGenerateursECS = null;

            // Same filter for cooling against vecteur_energie_principal_fr.
            if (sortieBatC.vecteur_energie_principal_fr != E_PEBN_Energie_Principale.Aucune)
            {
                List<Liste_Generateur_Generale> templist = new List<Liste_Generateur_Generale>();
                foreach (Liste_Generateur_Generale generateur in LesGenerateursFR)
                {
                    templist.Add(generateur);
                }

                foreach (Liste_Generateur_Generale generateur in LesGenerateursFR)
                {

                    if (generateur.energieGen != sortieBatC.vecteur_energie_principal_fr)
                        templist.Remove(generateur);
                }

                LesGenerateursFR = templist;
            }
            else
                LesGenerateursFR = null;

            // An empty or discarded list gives Dummy; otherwise the priority rule of
            // get_main_generator_from_liste picks the type. Example: heating vector Gaz with one
            // gas boiler and one electric heater leaves only the boiler, whose E_Generateur is
            // stored.
            if (LesGenerateursCh != null && LesGenerateursCh.Count > 0)
                sortieBatC.generateur_principal_ch = this.get_main_generator_from_liste(LesGenerateursCh);
            else
                sortieBatC.generateur_principal_ch = E_Generateur.Dummy;

            if (LesGenerateursFR != null && LesGenerateursFR.Count > 0)
                sortieBatC.generateur_principal_fr = this.get_main_generator_from_liste(LesGenerateursFR);
            else
                sortieBatC.generateur_principal_fr = E_Generateur.Dummy;

            if (LesGenerateursECS != null && LesGenerateursECS.Count > 0)
                sortieBatC.generateur_principal_ecs = this.get_main_generator_from_liste(LesGenerateursECS);
            else
                sortieBatC.generateur_principal_ecs = E_Generateur.Dummy;
        }



        /// <summary>
        /// Maps a generator object to the energy carrier used to match it against the main vector.
        /// Tests run in order and the first match returns; these types count as electricity. Types
        /// not tested anywhere below return Aucune, and the vector filter never keeps an Aucune
        /// entry because it runs only for vectors other than Aucune.
        /// </summary>
        public E_PEBN_Energie_Principale energie_par_type_generateur(IRT_Data_Generateur gen)
        {
            if (gen is RT_Data_Generateur_Effet_Joule
                || gen is RT_Data_Generateur_Thermodynamique_Elec_Autre || gen is RT_Data_Generateur_Thermodynamique_Elec_NonReversible
                || gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService || gen is RT_Data_Source_Ballon_Base_Effet_Joule
                || gen is RT_Data_Source_Ballon_Appoint_Effet_Joule || gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec
                || gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService || gen is T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data
                )
                return E_PEBN_Energie_Principale.Electricite;

            // Combustion: wood boilers go by wood type, the three oil modes give Fioul and every other
            // mode burns gas, GPL included, as the gas column of the main vector does. Wood entries
            // follow lIndex_Energie: boiler pellets BoisGranule, stove pellets Granule.
            E_Mode_Generateur_Combustion? lMode = null;
            RT_TypesCombustiblesBois lBois = default(RT_TypesCombustiblesBois);
            // The last matching cast sets mode and wood type; a generator of none of the three
            // combustion types leaves lMode null, which skips straight to the stove, network and
            // solar tests.
            if (gen is RT_Data_Generateur_Combustion)
            { lMode = ((RT_Data_Generateur_Combustion)gen).Generateur; lBois = ((RT_Data_Generateur_Combustion)gen).TypeCombustibleBois; }
            if (gen is RT_Data_Source_Ballon_Base_Combustion)
            { lMode = ((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur; lBois = ((RT_Data_Source_Ballon_Base_Combustion)gen).TypeCombustibleBois; }
            if (gen is RT_Data_Source_Ballon_Appoint_Combustion)
            { lMode = ((RT_Data_Source_Ballon_Appoint_Combustion)gen).Generateur; lBois = ((RT_Data_Source_Ballon_Appoint_Combustion)gen).TypeCombustibleBois; }
            if (lMode == E_Mode_Generateur_Combustion.Chaudiere_bois)
                return lBois == RT_TypesCombustiblesBois.BoisGranules ? E_PEBN_Energie_Principale.BoisGranule : lBois == RT_TypesCombustiblesBois.BoisPlaquettes ? E_PEBN_Energie_Principale.BoisPlaquette : E_PEBN_Energie_Principale.BoisBuche;
            if (lMode == E_Mode_Generateur_Combustion.Chaudiere_fioul_standard || lMode == E_Mode_Generateur_Combustion.Chaudiere_fioul_basse_temperature || lMode == E_Mode_Generateur_Combustion.Chaudiere_fioul_condensation)
                return E_PEBN_Energie_Principale.Fioul;
            // Any combustion mode other than wood boiler and the three oil modes returns Gaz.
            if (lMode != null)
                return E_PEBN_Energie_Principale.Gaz;
            // Stoves and inserts map pellets to Granule rather than BoisGranule; plaquettes give
            // BoisPlaquette and every other wood type BoisBuche.
            if (gen is RT_Data_Generateur_Poele_Insert)
            {
                lBois = ((RT_Data_Generateur_Poele_Insert)gen).TypeCombustibleBois;
                return lBois == RT_TypesCombustiblesBois.BoisGranules ? E_PEBN_Energie_Principale.Granule : lBois == RT_TypesCombustiblesBois.BoisPlaquettes ? E_PEBN_Energie_Principale.BoisPlaquette : E_PEBN_Energie_Principale.BoisBuche;
            }
            // Network supply gives Reseau and a solar-loop storage source SolaireThermique;
            // anything left returns Aucune.
            if (gen is RT_Data_Generateur_Reseau_Fourniture || gen is RT_Data_Source_Ballon_Base_Reseau_Fourniture)
                return E_PEBN_Energie_Principale.Reseau;
            if (gen is RT_Data_Source_Ballon_Base_Boucle_Solaire)
                return E_PEBN_Energie_Principale.SolaireThermique;

            return E_PEBN_Energie_Principale.Aucune;
        }

        /// <summary>
        /// Maps the combustion mode of a combustion generator or of a storage-base combustion
        /// source to an E_Generateur value; every other generator type, and any mode not listed,
        /// returns Dummy.
        /// </summary>
        public E_Generateur type_generateur_principal(IRT_Data_Generateur gen)
        {
            if (gen is RT_Data_Generateur_Combustion)
            {
                if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_granule_std)
                    return E_Generateur.Granule_Chaudiere_granule_std;
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_4etoile)
                    return E_Generateur.GazGPL_Chaudiere_gaz_4etoile;
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation_std)
                    return E_Generateur.GazGPL_Chaudiere_gaz_condensation_std;
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_myst_BT_EB_classeD)
                    return E_Generateur.Fioul_Chaudiere_fioul_myst_BT_EB_classeD;
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_std)
                    return E_Generateur.Fioul_Chaudiere_fioul_std;
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_TBT)
                    return E_Generateur.Fioul_Chaudiere_fioul_TBT;
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Inconnu)
                    return E_Generateur.Anthracite_Inconnu;
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Poele_anthracite)
                    return E_Generateur.Anthracite_Poele_anthracite;
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Poele_a_granule_std)
                    return E_Generateur.Granule_Poele_a_granule_std;
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Poele_bois_buche)
                    return E_Generateur.Buche_Poele_bois_buche;
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Poele_bois_plaquette)
                    return E_Generateur.Buche_Poele_bois_buche;
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois_buche)
                    return E_Generateur.Buche_Chaudiere_bois_buche;
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois_plaquette)
                    return E_Generateur.Plaquette_Chaudiere_bois_plaquette;
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois_buche_5_etoile)
                    return E_Generateur.Buche_Chaudiere_bois_buche_5_etoile;
                else if (((RT_Data_Generateur_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois_plaquette_5_etoile)
                    return E_Generateur.Plaquette_Chaudiere_bois_plaquette_5_etoile;
            }
            else if (gen is RT_Data_Source_Ballon_Base_Combustion)
            {
                // Same mapping for storage-base combustion sources, read from their own Generateur
                // mode.
                if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_granule_std)
                    return E_Generateur.Granule_Chaudiere_granule_std;
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_4etoile)
                    return E_Generateur.GazGPL_Chaudiere_gaz_4etoile;
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_gaz_condensation_std)
                    return E_Generateur.GazGPL_Chaudiere_gaz_condensation_std;
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_myst_BT_EB_classeD)
                    return E_Generateur.Fioul_Chaudiere_fioul_myst_BT_EB_classeD;
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_std)
                    return E_Generateur.Fioul_Chaudiere_fioul_std;
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_fioul_TBT)
                    return E_Generateur.Fioul_Chaudiere_fioul_TBT;
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Inconnu)
                    return E_Generateur.Anthracite_Inconnu;
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Poele_anthracite)
                    return E_Generateur.Anthracite_Poele_anthracite;
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Poele_a_granule_std)
                    return E_Generateur.Granule_Poele_a_granule_std;
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Poele_bois_buche)
                    return E_Generateur.Buche_Poele_bois_buche;
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Poele_bois_plaquette)
                    return E_Generateur.Buche_Poele_bois_buche;
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois_buche)
                    return E_Generateur.Buche_Chaudiere_bois_buche;
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois_plaquette)
                    return E_Generateur.Plaquette_Chaudiere_bois_plaquette;
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois_buche_5_etoile)
                    return E_Generateur.Buche_Chaudiere_bois_buche_5_etoile;
                else if (((RT_Data_Source_Ballon_Base_Combustion)gen).Generateur == E_Mode_Generateur_Combustion.Chaudiere_bois_plaquette_5_etoile)
                    return E_Generateur.Plaquette_Chaudiere_bois_plaquette_5_etoile;
            }

            return E_Generateur.Dummy;
        }

        /// <summary>
        /// Adds a heating candidate for gen when its supply mode is in ListeUsageCh, recording
        /// Index, heating priority, supply mode, energy carrier, a storage marker and generator
        /// type. Branches form an if/else chain on runtime type, so a generator matching an earlier
        /// test never reaches a later one. Storage sources carry the marker Source_Ballon_Base,
        /// which get_main_generator_from_liste favours on equal priority.
        /// </summary>
        public void creation_liste_generateur_par_Id_Fou_GenCH(List<Liste_Generateur_Generale> Listegenerateur, IRT_Data_Generateur gen, RT_Types_Fonctionnements_Generateur usageDeBase, RT_Data_Production_Stockage production_Stockage)
        {
            // Any usage other than heating adds nothing.
            if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
            {
                if (gen is RT_Data_Generateur_Effet_Joule)
                {
                    if (ListeUsageCh.Contains(((RT_Data_Generateur_Effet_Joule)gen).Id_Fou_Gen))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Effet_Joule)gen).Idpriorite_Ch,
                            ((RT_Data_Generateur_Effet_Joule)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.Electrique_Effet_Joule));
                }
                else if (gen is RT_Data_Generateur_Pile_Combustible)
                {
                    if (ListeUsageCh.Contains(((RT_Data_Generateur_Pile_Combustible)gen).Id_Fou_Gen))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Pile_Combustible)gen).Idpriorite_Ch,
                            ((RT_Data_Generateur_Pile_Combustible)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.Pile_a_combustible));
                }
                else if (gen is RT_Data_Generateur_Reseau_Fourniture)
                {
                    if (ListeUsageCh.Contains(((RT_Data_Generateur_Reseau_Fourniture)gen).Id_Fou_Gen))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Reseau_Fourniture)gen).Idpriorite_Ch,
                            ((RT_Data_Generateur_Reseau_Fourniture)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.Chaudiere_Reseau_Enr));
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)
                {
                    if (ListeUsageCh.Contains(((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Id_FouGen_Mod))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Idpriorite_Ch,
                            ((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Id_FouGen_Mod,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.PAC_ECS_Thermo_absogaz)); ;
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)
                {
                    if (ListeUsageCh.Contains(((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)gen).Id_Fou_Gen))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)gen).Idpriorite_Ch,
                            ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.PAC_ECS_Thermo_MotGazFi)); ;
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)
                {
                    if (ListeUsageCh.Contains(((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)gen).Id_Fou_Gen))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)gen).Idpriorite_Ch,
                            ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.PAC_ECS_Thermo_MotGazFi)); ;
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)
                {
                    if (ListeUsageCh.Contains(((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)gen).Id_FouGen_Mod))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)gen).Idpriorite_Ch,
                            ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)gen).Id_FouGen_Mod,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.PAC_ECS_Thermo_MotGazFi));
                }
                else if (gen is RT_Data_Generateur_Micro_Cogenerateur)
                {
                    if (ListeUsageCh.Contains(((RT_Data_Generateur_Micro_Cogenerateur)gen).Id_Fou_Gen))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Micro_Cogenerateur)gen).Idpriorite_Ch,
                            ((RT_Data_Generateur_Micro_Cogenerateur)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.ECS_Micro_chaud_gaz_aqs));
                }
                else if (gen is RT_Data_Generateur_Combustion)
                {
                    // For combustion the supply mode is Id_Fou_Gen_1 and the E_Generateur comes
                    // from the combustion mode, so an unlisted mode enters the list as Dummy.
                    if (ListeUsageCh.Contains(((RT_Data_Generateur_Combustion)gen).Id_Fou_Gen_1))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Combustion)gen).Idpriorite_Ch,
                            ((RT_Data_Generateur_Combustion)gen).Id_Fou_Gen_1,
                            energie_par_type_generateur(gen),
                            null,
                            type_generateur_principal(gen)));
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
                {
                    if (ListeUsageCh.Contains(((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Id_FouGen_Mod))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Idpriorite_Ch,
                            ((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Id_FouGen_Mod,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.PAC_ECS_Thermo_elec));
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Elec_Autre)
                {
                    if (ListeUsageCh.Contains(((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Id_FouGen_Mod))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Idpriorite_Ch,
                            ((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Id_FouGen_Mod,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.PAC_ECS_Thermo_elec_Autres));
                }
                else if (gen is RT_Data_Generateur_Poele_Insert)
                {
                    // Stoves, inserts and the triple and double service storage sources are added
                    // without a supply-mode test, with Chauffage recorded as their mode.
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Poele_Insert)gen).Idpriorite_Ch,
                            RT_Types_Fonctionnements_Generateur.Chauffage,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.Poele_a_granule_ins_gr_poelon));
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService)gen).Idpriorite_Ch,
                            RT_Types_Fonctionnements_Generateur.Chauffage,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.PAC_ECS_Thermo_elec_Triple));
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService)gen).Idpriorite_Ch,
                            RT_Types_Fonctionnements_Generateur.Chauffage,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.PAC_ECS_Thermo_elec_Double));
                }
                else if (gen is RT_Data_Source_Ballon_Base_Combustion)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
                    {
                        if (ListeUsageCh.Contains(((RT_Data_Source_Ballon_Base_Combustion)gen).Id_Fou_Gen_1))
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Source_Ballon_Base_Combustion)gen).Idpriorite_Ch,
                            ((RT_Data_Source_Ballon_Base_Combustion)gen).Id_Fou_Gen_1,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            type_generateur_principal(gen)));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_MicroCogenerationChp)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
                    {
                        // Micro-cogeneration and absorption-gas double service sources take supply
                        // mode and priority from the storage, while plain absorption-gas sources
                        // take only the supply mode from it. The storage is supplied only by the
                        // storage pass; direct generators are passed with null.
                        if (ListeUsageCh.Contains(production_Stockage.Id_Fou_Sto))
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            production_Stockage.Idpriorite_Ch,
                            production_Stockage.Id_Fou_Sto,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.ECS_Micro_chaud_gaz_aqs_stockage));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
                    {
                        if (ListeUsageCh.Contains(production_Stockage.Id_Fou_Sto))
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            production_Stockage.Idpriorite_Ch,
                            production_Stockage.Id_Fou_Sto,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.PAC_ECS_Mixte));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Effet_Joule)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
                    {
                        if (ListeUsageCh.Contains(((RT_Data_Source_Ballon_Base_Effet_Joule)gen).Id_Fou_Gen))
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Source_Ballon_Base_Effet_Joule)gen).Idpriorite_Ch,
                            ((RT_Data_Source_Ballon_Base_Effet_Joule)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.Electrique_Effet_Joule_stockage));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Reseau_Fourniture)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
                    {
                        if (ListeUsageCh.Contains(((RT_Data_Source_Ballon_Base_Reseau_Fourniture)gen).Id_Fou_Gen))
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Source_Ballon_Base_Reseau_Fourniture)gen).Idpriorite_Ch,
                            ((RT_Data_Source_Ballon_Base_Reseau_Fourniture)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.Chaudiere_Reseau_Enr_stockage));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Chauffage)
                    {
                        if (ListeUsageCh.Contains(production_Stockage.Id_Fou_Sto))
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)gen).Idpriorite_Ch,
                            production_Stockage.Id_Fou_Sto,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.PAC_ECS_Thermo_absogaz_stockage));
                    }
                }
            }
        }
        /// <summary>
        /// Hot-water counterpart of the heating helper: it tests ListeUsageECS and records each
        /// generator's hot-water priority. It takes the storage as an interface and casts it to
        /// RT_Data_Production_Stockage where a branch needs its supply mode or priority.
        /// </summary>
        public void creation_liste_generateur_par_Id_Fou_GenECS(List<Liste_Generateur_Generale> Listegenerateur, IRT_Data_Generateur gen, RT_Types_Fonctionnements_Generateur usageDeBase, IRT_Data_Production_Stockage production_Stockage)
        {
            if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
            {
                if (gen is RT_Data_Generateur_Effet_Joule)
                {
                    if (ListeUsageECS.Contains(((RT_Data_Generateur_Effet_Joule)gen).Id_Fou_Gen))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Effet_Joule)gen).Idpriorite_Ecs,
                            ((RT_Data_Generateur_Effet_Joule)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.Electrique_Effet_Joule));
                }
                else if (gen is RT_Data_Generateur_Pile_Combustible)
                {
                    if (ListeUsageECS.Contains(((RT_Data_Generateur_Pile_Combustible)gen).Id_Fou_Gen))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Pile_Combustible)gen).Idpriorite_Ecs,
                            ((RT_Data_Generateur_Pile_Combustible)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.Pile_a_combustible));
                }
                else if (gen is RT_Data_Generateur_Reseau_Fourniture)
                {
                    // Network supply generators are added for hot water whatever their supply
                    // mode.
                    Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Reseau_Fourniture)gen).Idpriorite_Ecs,
                            ((RT_Data_Generateur_Reseau_Fourniture)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.Chaudiere_Reseau_Enr));
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)
                {
                    if (ListeUsageECS.Contains(((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Id_FouGen_Mod))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Idpriorite_Ecs,
                            ((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Id_FouGen_Mod,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.PAC_ECS_Thermo_absogaz));
                    else
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Idpriorite_Ecs,
                            ((RT_Data_Generateur_Thermodynamique_AbsoGaz_NonReversible)gen).Id_FouGen_Mod,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.PAC_ECS_Thermo_absogaz));
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)
                {
                    if (ListeUsageECS.Contains(((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)gen).Id_Fou_Gen))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)gen).Idpriorite_Ecs,
                            ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.PAC_ECS_Thermo_MotGazFi)); ;
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)
                {
                    if (ListeUsageECS.Contains(((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)gen).Id_Fou_Gen))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)gen).Idpriorite_Ecs,
                            ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.PAC_ECS_Thermo_MotGazFi)); ;
                }

                else if (gen is RT_Data_Generateur_Micro_Cogenerateur)
                {
                    if (ListeUsageECS.Contains(((RT_Data_Generateur_Micro_Cogenerateur)gen).Id_Fou_Gen))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Micro_Cogenerateur)gen).Idpriorite_Ecs,
                            ((RT_Data_Generateur_Micro_Cogenerateur)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.ECS_Micro_chaud_gaz_aqs));
                }
                else if (gen is RT_Data_Generateur_Combustion)
                {
                    if (ListeUsageECS.Contains(((RT_Data_Generateur_Combustion)gen).Id_Fou_Gen_1))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Combustion)gen).Idpriorite_Ecs,
                            ((RT_Data_Generateur_Combustion)gen).Id_Fou_Gen_1,
                            energie_par_type_generateur(gen),
                            null,
                            type_generateur_principal(gen)));
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
                {
                    if (ListeUsageECS.Contains(((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Id_FouGen_Mod))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Idpriorite_Ecs,
                            ((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Id_FouGen_Mod,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.PAC_ECS_Thermo_elec));
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService)
                {
                    // Triple service, double service and grey-water heat pump sources are added
                    // with ECS as their mode and no supply-mode test.
                    Listegenerateur.Add(new Liste_Generateur_Generale(
                        gen.Index,
                        ((RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService)gen).Idpriorite_Ecs,
                        RT_Types_Fonctionnements_Generateur.ECS,
                        energie_par_type_generateur(gen),
                        "Source_Ballon_Base",
                        E_Generateur.PAC_ECS_Thermo_elec_Triple));
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService)gen).Idpriorite_Ecs,
                            RT_Types_Fonctionnements_Generateur.ECS,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.PAC_ECS_Thermo_elec_Double));
                }
                else if (gen is T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data)gen).Idpriorite_Ecs,
                            RT_Types_Fonctionnements_Generateur.ECS,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.PAC_EauxGrises));
                }
                else if (gen is RT_Data_Source_Ballon_Base_Combustion)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
                    {
                        if (ListeUsageECS.Contains(((RT_Data_Source_Ballon_Base_Combustion)gen).Id_Fou_Gen_1))
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Source_Ballon_Base_Combustion)gen).Idpriorite_Ecs,
                            ((RT_Data_Source_Ballon_Base_Combustion)gen).Id_Fou_Gen_1,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            type_generateur_principal(gen)));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
                    {
                        // Thermodynamic, solar-loop, micro-cogeneration and absorption-gas double
                        // service sources test the storage's Id_Fou_Sto after casting it to
                        // RT_Data_Production_Stockage, so they rely on the storage passed being of
                        // that type.
                        if (ListeUsageECS.Contains(((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto))
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Source_Ballon_Base_Thermodynamique_Elec)gen).Idpriorite_Ecs,
                            ((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.PAC_ECS_Thermo_elec_stockage));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Boucle_Solaire)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
                    {
                        if (ListeUsageECS.Contains(((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto))
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Production_Stockage)production_Stockage).Idpriorite_Ecs,
                            ((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.SolairePACSolaire));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_MicroCogenerationChp)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
                    {
                        if (ListeUsageECS.Contains(((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto))
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Production_Stockage)production_Stockage).Idpriorite_Ecs,
                            ((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.ECS_Micro_chaud_gaz_aqs_stockage));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz_DoubleService)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
                    {
                        if (ListeUsageECS.Contains(((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto))
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Production_Stockage)production_Stockage).Idpriorite_Ecs,
                            ((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.PAC_ECS_Mixte));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Effet_Joule)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
                    {
                        if (ListeUsageECS.Contains(((RT_Data_Source_Ballon_Base_Effet_Joule)gen).Id_Fou_Gen))
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Source_Ballon_Base_Effet_Joule)gen).Idpriorite_Ecs,
                            ((RT_Data_Source_Ballon_Base_Effet_Joule)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.Electrique_Effet_Joule_stockage));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Reseau_Fourniture)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
                    {
                        if (ListeUsageECS.Contains(((RT_Data_Source_Ballon_Base_Reseau_Fourniture)gen).Id_Fou_Gen))
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Source_Ballon_Base_Reseau_Fourniture)gen).Idpriorite_Ecs,
                            ((RT_Data_Source_Ballon_Base_Reseau_Fourniture)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.Chaudiere_Reseau_Enr_stockage));
                    }
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS)
                    {
                        // Absorption-gas sources accept either storage form: an
                        // RT_Data_Production_Stockage, or an IData_Production_Stockage_Extension
                        // read through IRT_Data_Ballon_Base for Id_Fou_Sto. The first form is
                        // tested first; a storage of neither form, or with another supply mode,
                        // adds nothing.
                        if (production_Stockage is RT_Data_Production_Stockage && ListeUsageECS.Contains(((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto))
                        {
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)gen).Idpriorite_Ecs,
                            ((RT_Data_Production_Stockage)production_Stockage).Id_Fou_Sto,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.PAC_ECS_Thermo_absogaz_stockage));
                        }
                        else if (usageDeBase == RT_Types_Fonctionnements_Generateur.ECS && production_Stockage is IData_Production_Stockage_Extension && ListeUsageECS.Contains(((IRT_Data_Ballon_Base)(IData_Production_Stockage_Extension)production_Stockage).Id_Fou_Sto))
                        {
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)gen).Idpriorite_Ecs,
                            ((IRT_Data_Ballon_Base)(IData_Production_Stockage_Extension)production_Stockage).Id_Fou_Sto,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.PAC_ECS_Thermo_absogaz_stockage));
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Cooling counterpart, testing ListeUsageFR and recording cooling priorities. Gas-engine
        /// heat pumps with hot water, non-reversible electric heat pumps, network storage sources
        /// and absorption-gas storage sources are added without a supply-mode test.
        /// </summary>
        public void creation_liste_generateur_par_Id_Fou_GenFR(List<Liste_Generateur_Generale> Listegenerateur, IRT_Data_Generateur gen, RT_Types_Fonctionnements_Generateur usageDeBase, RT_Data_Production_Stockage production_Stockage)
        {
            if (usageDeBase == RT_Types_Fonctionnements_Generateur.Froid)
            {
                if (gen is RT_Data_Generateur_Reseau_Fourniture)
                {
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Froid)
                    {
                        if (ListeUsageFR.Contains(((RT_Data_Generateur_Reseau_Fourniture)gen).Id_Fou_Gen))
                            Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Reseau_Fourniture)gen).Idpriorite_Fr,
                            ((RT_Data_Generateur_Reseau_Fourniture)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.Chaudiere_Reseau_Enr_fr));
                    }
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)
                {
                    Listegenerateur.Add(new Liste_Generateur_Generale(
                        gen.Index,
                        ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)gen).Idpriorite_Fr,
                        ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_NonReversible)gen).Id_Fou_Gen,
                        energie_par_type_generateur(gen),
                        null,
                        E_Generateur.PAC_ECS_Thermo_MotGazFi));
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)
                {
                    Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)gen).Idpriorite_Fr,
                            ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_Avec_ECS_Reversible)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.PAC_ECS_Thermo_MotGazFi));
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)
                {
                    if (ListeUsageFR.Contains(((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)gen).Id_FouGen_Mod))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)gen).Idpriorite_Fr,
                            ((RT_Data_Generateur_Thermodynamique_Moteur_Gaz_NonReversible)gen).Id_FouGen_Mod,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.PAC_ECS_Thermo_MotGazFi));
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
                {
                    Listegenerateur.Add(new Liste_Generateur_Generale(
                        gen.Index,
                        ((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Idpriorite_Fr,
                        ((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)gen).Id_FouGen_Mod,
                        energie_par_type_generateur(gen),
                        null,
                        E_Generateur.PAC_ECS_Thermo_elec));
                }
                else if (gen is RT_Data_Generateur_Thermodynamique_Elec_Autre)
                {
                    if (ListeUsageFR.Contains(((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Id_FouGen_Mod))
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Idpriorite_Fr,
                            ((RT_Data_Generateur_Thermodynamique_Elec_Autre)gen).Id_FouGen_Mod,
                            energie_par_type_generateur(gen),
                            null,
                            E_Generateur.PAC_ECS_Thermo_elec_Autres));
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService)
                {
                    // Triple service sources enter the cooling list with Froid as their mode.
                    if (usageDeBase == RT_Types_Fonctionnements_Generateur.Froid)
                        Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService)gen).Idpriorite_Fr,
                            RT_Types_Fonctionnements_Generateur.Froid,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.PAC_ECS_Thermo_elec_Triple));
                }
                else if (gen is RT_Data_Source_Ballon_Base_Reseau_Fourniture)
                {
                    // Network storage sources get a fixed priority of 10000; since the lowest
                    // priority wins, such an entry loses to any candidate with a lower value.
                    Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            10000,
                            ((RT_Data_Source_Ballon_Base_Reseau_Fourniture)gen).Id_Fou_Gen,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.Chaudiere_Reseau_Enr_stockage));
                }
                else if (gen is RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)
                {
                    // Takes the supply mode from the storage's Id_Fou_Sto; the storage is passed
                    // only from the storage pass.
                    Listegenerateur.Add(new Liste_Generateur_Generale(
                            gen.Index,
                            ((RT_Data_Source_Ballon_Base_Thermodynamique_AbsoGaz)gen).Idpriorite_Fr,
                            production_Stockage.Id_Fou_Sto,
                            energie_par_type_generateur(gen),
                            "Source_Ballon_Base",
                            E_Generateur.PAC_ECS_Thermo_absogaz_stockage));
                }
            }
        }

        public void creationListeUsageCH()
        {
            // Heating covers plain heating and every mixed mode that includes heating.
            ListeUsageCh.Add(RT_Types_Fonctionnements_Generateur.Chauffage);
            ListeUsageCh.Add(RT_Types_Fonctionnements_Generateur.Mixte_ecs_chauffage);
            ListeUsageCh.Add(RT_Types_Fonctionnements_Generateur.Mixte_chauffage_froid);
            ListeUsageCh.Add(RT_Types_Fonctionnements_Generateur.Mixte_ecs_froid_chauffage);
        }

        public void creationListeUsageECS()
        {
            // Hot water covers plain hot water and every mixed mode that includes hot water.
            ListeUsageECS.Add(RT_Types_Fonctionnements_Generateur.ECS);
            ListeUsageECS.Add(RT_Types_Fonctionnements_Generateur.Mixte_ecs_chauffage);
            ListeUsageECS.Add(RT_Types_Fonctionnements_Generateur.Mixte_ecs_froid);
            ListeUsageECS.Add(RT_Types_Fonctionnements_Generateur.Mixte_ecs_froid_chauffage);
        }

        public void creationListeUsageFR()
        {
            // Cooling covers plain cooling and every mixed mode that includes cooling.
            ListeUsageFR.Add(RT_Types_Fonctionnements_Generateur.Froid);
            ListeUsageFR.Add(RT_Types_Fonctionnements_Generateur.Mixte_ecs_froid);
            ListeUsageFR.Add(RT_Types_Fonctionnements_Generateur.Mixte_chauffage_froid);
            ListeUsageFR.Add(RT_Types_Fonctionnements_Generateur.Mixte_ecs_froid_chauffage);
        }

        /// <summary>
        /// Appel la méthode Calcul_Exigences_Reglementaires_Groupe pour chaque groupe associé à la zone aRT_Data_Zone.
        /// </summary>
        /// <param name="aRT_Data_Zone"></param>
        /// <param name="aE_Classe_Altitude"></param>
        /// <param name="aSREF_Batiment_usage_zone"></param>
        private void Calcul_Exigences_Reglementaires_Groupes(
                                        RT_Data_Zone aRT_Data_Zone,
                                        E_Classe_Altitude aE_Classe_Altitude, double aSREF_Batiment_usage_zone)
        {

            // recherche zone pour SREF zone et index zone en cours
            int lZone_Num = 0;

            // Finds the zone's position in the global _C zone list, which also indexes
            // m_Data_Zone_Sortie_Collection. The zone must have a record; without one the counter
            // ends at Count and the indexer below throws ArgumentOutOfRangeException.
            foreach (var l in m_RT_Data_Sortie_Zone_C_Global_Collection)
            {
                if (l.Index == aRT_Data_Zone.Index)
                    break;
                lZone_Num++;
            }

            var lCOMETH_Data_Sortie_Zone =
                m_Data_Zone_Sortie_Collection[lZone_Num];
            var lRT_Data_Sortie_Zone_C =
                m_RT_Data_Sortie_Zone_C_Global_Collection[lZone_Num];
            var lSREF_Zone = lRT_Data_Sortie_Zone_C.O_SREF;
            // The zone counts as heating if any group is CHAUFFAGE and as FROID otherwise,
            // including when it has no groups; GetM_CSurf receives this zone-wide category while
            // the other modulations use each group's own.
            E_Categorie_CE categorieCEGroupes = E_Categorie_CE.FROID;
            foreach (RT_Data_Groupe groupe in aRT_Data_Zone.Groupe_Collection)
            {
                if (groupe.Categorie_CE == E_Categorie_CE.CHAUFFAGE)
                {
                    categorieCEGroupes = E_Categorie_CE.CHAUFFAGE;
                    break;
                }
            }

            // The zone SREF is read once before the loop and passed to every group with the
            // dwelling count, typology, usage and the building-usage area.
            foreach (var lRT_Data_Groupe in aRT_Data_Zone.Groupe_Collection)
                Calcul_Exigences_Reglementaires_Groupe(lRT_Data_Sortie_Zone_C, lCOMETH_Data_Sortie_Zone, aE_Classe_Altitude,
                    lRT_Data_Groupe, lSREF_Zone, aRT_Data_Zone.NB_logement, aRT_Data_Zone.Typologie, categorieCEGroupes, aRT_Data_Zone.Usage, aSREF_Batiment_usage_zone);
        }

        /// <summary>
        /// Calcul des exigences réglementaires d'un groupe (Cep max, Cep nr max, seuils BilanBEPOS)
        /// </summary>

        private void Calcul_Exigences_Reglementaires_Groupe(
                                        RT_Data_Sortie_Zone_C aRT_Data_Sortie_Zone_C,
                                        COMETH.Data.Sortie.Bat.Data_Zone.COMETH_Data_Sortie_Zone aCOMETH_Data_Sortie_Zone,
                                        E_Classe_Altitude aE_Classe_Altitude,
                                        RT_Data_Groupe aRT_Data_Groupe,
                                        double aSREF_Zone,
                                        int aNB_logement,
                                        Typologie_Base aTypologie,
                                        E_Categorie_CE aE_Categorie_CE_Zone,
                                        RT_Usage aRT_Data_Usage, double aSREF_Batiment_usage_zone)
        {
            // recherche groupe en cours
            int lGroupe_Num = 0;

            // Locates the group by Index in the global list; that position also selects the paired
            // engine output.
            foreach (var l in m_RT_Data_Sortie_Groupe_C_Global_Collection)
            {
                if (l.Index == aRT_Data_Groupe.Index)
                    break;
                lGroupe_Num++;
            }

            var lCOMETH_Data_Sortie_Groupe =
                m_Data_Groupe_Sortie_Collection[lGroupe_Num];
            var lRT_Data_Sortie_Groupe_C =
                m_RT_Data_Sortie_Groupe_C_Global_Collection[lGroupe_Num];


            // Reference area per dwelling for the average-surface modulation. A NB_logement of 0
            // gives infinity or NaN, since a double is divided by it.
            double lSREF_Zone_logement = aSREF_Zone / aNB_logement;

            //Distinction entre SU SHAB pour le calcul des SREF
            if (aRT_Data_Usage != RT_Usage.USA_Maison && aRT_Data_Usage != RT_Usage.USA_Appartement)
                lRT_Data_Sortie_Groupe_C.O_SREF = lRT_Data_Sortie_Groupe_C.O_SU * aRT_Data_Sortie_Zone_C.Typologie.Get_Coefficient_Multiplicatif_SREF();
            else
                lRT_Data_Sortie_Groupe_C.O_SREF = lRT_Data_Sortie_Groupe_C.O_SHAB * aRT_Data_Sortie_Zone_C.Typologie.Get_Coefficient_Multiplicatif_SREF();

            // The group SREF just set is SU, or SHAB for house and apartment usage, times the
            // typology coefficient; the record keeps only the surface matching its zone usage, the
            // other being 0. Example: SU 120 with coefficient 1.1 gives 132.
            var lSREF_Groupe = lRT_Data_Sortie_Groupe_C.O_SREF;

            // CEP MAx CEP max moyen selon Typologie
            double lCep_Max_moy = aTypologie.GetCep_MaxMoyen(aRT_Data_Usage);
            // Average Cep and Cep nr limits for the usage, before any modulation.
            double lCep_nr_Max_moy = aTypologie.GetCep_nr_MaxMoyen(aRT_Data_Usage);

            // M_Cgeo, solo ou collectif
            double lM_CGeoZone = aTypologie.GetM_CGeo(
                                    RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString(),
                                    aE_Classe_Altitude,
                                    aRT_Data_Usage);

            // Attic modulation from the group SREF and its S_combles.
            double lM_CCombles = aTypologie.GetM_CCombles(
                                    lSREF_Groupe,
                                    aRT_Data_Groupe.S_combles,
                                    aRT_Data_Usage);
            // The average-surface modulation uses the per-dwelling area; the total-surface
            // modulation uses the summed SREF of same-usage zones in the building.
            double lM_CSurf_moy = aTypologie.GetM_CSurf_moy(
                                    lCep_nr_Max_moy,
                                    lSREF_Zone_logement,
                                    aRT_Data_Usage);
            // modif valeurs surface totale config usage bureau
            double lM_CSurf_tot = aTypologie.GetM_CSurf_tot(
                                    lCep_nr_Max_moy,
                                    aSREF_Batiment_usage_zone,
                                    aRT_Data_Usage);

            // Category modulation from the climatic zone and the group's own CE category.
            double lM_Ccat = aTypologie.GetM_CCat(
                                    RT_DonneesSimulations.Instance.Zone_Climatique_ThBC.ToString(),
                                    aRT_Data_Groupe.Categorie_CE,
                                    aRT_Data_Usage);

            // Both limits apply the same modulation sum to their averages. Example: average 100
            // with geo 0.1, attic 0, average-surface -0.05, total-surface 0 and category 0.05
            // gives 100 × 1.1 = 110.
            lRT_Data_Sortie_Groupe_C.O_Cep_Max =
                lCep_Max_moy * (1 + lM_CGeoZone + lM_CCombles + lM_CSurf_moy + lM_CSurf_tot + lM_Ccat);
            lRT_Data_Sortie_Groupe_C.O_Cep_nr_Max =
                lCep_nr_Max_moy * (1 + lM_CGeoZone + lM_CCombles + lM_CSurf_moy + lM_CSurf_tot + lM_Ccat);
            // The individual modulations are kept on the record; Initialisation later averages
            // O_Mccat over the zone by SREF.
            lRT_Data_Sortie_Groupe_C.O_Mcgeo = lM_CGeoZone;
            lRT_Data_Sortie_Groupe_C.O_Mccombles = lM_CCombles;
            lRT_Data_Sortie_Groupe_C.O_Mcsurf_moy = lM_CSurf_moy;
            lRT_Data_Sortie_Groupe_C.O_Mcsurf_tot = lM_CSurf_tot;
            lRT_Data_Sortie_Groupe_C.O_Mccat = lM_Ccat;

            Typologie_Base lTypologie = aTypologie;
            // Base BilanBEPOS threshold of 50, scaled per level by the factors returned by
            // GetM_Bilan.
            double lbilanbepos_seuil = 50;
            // Récup BilanBEPos Max
            double[] lm_Bilan = lTypologie.GetM_Bilan();
            // Récupérarion Productions d'électricté réference 3 pour calcul seuli BilanBEPOS
            double lProdRef_3 = lTypologie.GetProdEnR_Ref3(aRT_Data_Groupe);
            // Type de groupe
            double lm_CType = aTypologie.GetM_CType(aRT_Data_Groupe.Categorie_CE);
            // Altitude M_Calt
            double lm_CAlt = aTypologie.GetM_CAlt(aE_Classe_Altitude, aRT_Data_Groupe.Categorie_CE);
            // Mcsurf
            double lm_CSurf = aTypologie.GetM_CSurf(lm_CType, aSREF_Zone, aNB_logement, aE_Categorie_CE_Zone);
            // Calcul final seuil BilanBEPOS ER3, BEPium, BEPos
            if (lTypologie.Usage == RT_Usage.USA_Appartement)
            {
                // Apartments use a fixed 55 and 50 in place of 50 × factor for the first two
                // levels. Example: type factor 1 and a geo + altitude + surface sum of 1.2 give 66
                // and 60.
                lRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_1_intermediaire =
                    (55) * lm_CType * (lM_CGeoZone + lm_CAlt + lm_CSurf);
                lRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_2_intermediaire =
                    (50) * lm_CType * (lM_CGeoZone + lm_CAlt + lm_CSurf);
            }
            else
            {
                lRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_1_intermediaire =
                    lbilanbepos_seuil * lm_Bilan[0] * lm_CType * (lM_CGeoZone + lm_CAlt + lm_CSurf);
                lRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_2_intermediaire =
                    lbilanbepos_seuil * lm_Bilan[1] * lm_CType * (lM_CGeoZone + lm_CAlt + lm_CSurf);
            }

            // The third level subtracts the reference production. Example: 50 × 0.8 × 1 × 1.2 − 10
            // = 38.
            lRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_3_intermediaire =
                lbilanbepos_seuil * lm_Bilan[2] * lm_CType * (lM_CGeoZone + lm_CAlt + lm_CSurf) - lProdRef_3;
            // The fourth level is set to 0 for every group.
            lRT_Data_Sortie_Groupe_C.m_BilanBEPOS_max_4_intermediaire = 0;

            // The three BilanBEPOS factors and the reference production are stored alongside the
            // thresholds.
            lRT_Data_Sortie_Groupe_C.O_McbilanBEPOS_1 = lm_Bilan[0];
            lRT_Data_Sortie_Groupe_C.O_McbilanBEPOS_2 = lm_Bilan[1];
            lRT_Data_Sortie_Groupe_C.O_McbilanBEPOS_3 = lm_Bilan[2];

            lRT_Data_Sortie_Groupe_C.O_ProdRef = lProdRef_3;

        }

        /// <summary>
        /// Rebuilds the generation list from scratch with one record per project generation,
        /// copying only Index.
        /// </summary>
        private void Creation_Data_Sortie_Generation(RT_Data_Projet aRT_Data_Projet)
        {
            // création des collections puis copie de références

            m_RT_Data_Sortie_Generation_Global_Collection =
                new List<RT_Data_Sortie_Generation>();

            foreach (var lRT_Data_Generation in aRT_Data_Projet.Generation_Collection)
            {
                var lRT_Data_Sortie_Generation = new RT_Data_Sortie_Generation();

                lRT_Data_Sortie_Generation.Index = lRT_Data_Generation.Index;

                m_RT_Data_Sortie_Generation_Global_Collection.Add(lRT_Data_Sortie_Generation);
            }
        }

        /// <summary>
        /// Clear events et data.
        /// </summary>
        public void Clear()
        {
            // Detaches both handlers so that no hourly or final step reads the collections set to
            // null below; each -= removes one subscription.
            Cadenceur.OnEndHour -= Post_Traitement_Horaire;
            Cadenceur.OnFinalization -= Post_Traitement_Final;

            // Only the building, zone and group arrays and the zone, group and generation lists
            // are set to null; the other fields keep their references.
            m_Data_Batiment_Sortie_Collection = null;
            m_Data_Zone_Sortie_Collection = null;
            m_Data_Groupe_Sortie_Collection = null;
            m_RT_Data_Sortie_Zone_C_Global_Collection = null;
            m_RT_Data_Sortie_Groupe_C_Global_Collection = null;
            m_RT_Data_Sortie_Generation_Global_Collection = null;
        }

        /// <summary>
        /// Returns the usage a generator serves for usageBase, or Inconnu. Combustion and
        /// non-reversible electric generators return usageBase only when their supply mode equals
        /// it exactly, so a mixed mode gives Inconnu. Other electric generators answer for heating
        /// or cooling, stoves only for heating, triple service always, double service for heating
        /// or hot water, grey-water always ECS; combustion storage sources return their own mode
        /// whatever usageBase is.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur RecupUsageGenerateur(IRT_Data_Generateur generateur, RT_Types_Fonctionnements_Generateur usageBase)
        {
            RT_Types_Fonctionnements_Generateur usage = RT_Types_Fonctionnements_Generateur.Inconnu;
            if (generateur is RT_Data_Generateur_Combustion)
            {
                if ((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Combustion)generateur).Id_Fou_Gen_1 == usageBase)
                    usage = usageBase;
            }
            else if (generateur is RT_Data_Generateur_Thermodynamique_Elec_NonReversible)
            {
                if ((RT_Types_Fonctionnements_Generateur)((RT_Data_Generateur_Thermodynamique_Elec_NonReversible)generateur).Id_FouGen_Mod == usageBase)
                    usage = usageBase;
            }
            else if (generateur is RT_Data_Generateur_Thermodynamique_Elec_Autre)
            {
                if (usageBase == RT_Types_Fonctionnements_Generateur.Chauffage || usageBase == RT_Types_Fonctionnements_Generateur.Froid)
                    usage = usageBase;
            }
            else if (generateur is RT_Data_Generateur_Poele_Insert)
            {
                if (usageBase == RT_Types_Fonctionnements_Generateur.Chauffage)
                    usage = RT_Types_Fonctionnements_Generateur.Chauffage;
            }
            else if (generateur is RT_Data_Source_Ballon_Appoint_Combustion)
            {
                usage = ((RT_Data_Source_Ballon_Appoint_Combustion)generateur).Id_Fou_Gen_1;
            }
            else if (generateur is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_TripleService)
            {
                usage = usageBase;
            }
            else if (generateur is RT_Data_Source_Ballon_Base_Thermodynamique_Elec_DoubleService)
            {
                if (usageBase == RT_Types_Fonctionnements_Generateur.Chauffage || usageBase == RT_Types_Fonctionnements_Generateur.ECS)
                    usage = usageBase;
            }
            else if (generateur is T5_Generateur_Thermodynamique_Elec_Eaux_grises_Data)
            {
                usage = RT_Types_Fonctionnements_Generateur.ECS;
            }
            else if (generateur is RT_Data_Source_Ballon_Base_Combustion)
            {
                usage = ((RT_Data_Source_Ballon_Base_Combustion)generateur).Id_Fou_Gen_1;
            }
            else if (generateur is RT_Data_Source_Ballon_Base_Thermodynamique_Elec)
            {
                // Thermodynamic and solar-loop storage sources are read as RT_Data_Ballon_Base and
                // return their Id_Fou_Sto.
                usage = ((RT_Data_Ballon_Base)generateur).Id_Fou_Sto;
            }
            else if (generateur is RT_Data_Source_Ballon_Base_Boucle_Solaire)
            {
                usage = ((RT_Data_Ballon_Base)generateur).Id_Fou_Sto;
            }
            else
                usage = RT_Types_Fonctionnements_Generateur.Inconnu;

            return usage;
        }
        /// <summary>
        /// Picks the candidate with the lowest IndicePrioriteGen. On a tie, a candidate marked
        /// Source_Ballon_Base replaces the current one, so among equal priorities the last marked
        /// entry wins. Example: A (2, direct), B (1, direct), C (1, marked) selects A, then B, then
        /// C, and C's typeGen is returned. An empty list makes FirstOrDefault return null, which is
        /// why callers check Count first.
        /// </summary>
        public E_Generateur get_main_generator_from_liste(List<Liste_Generateur_Generale> Listegenerateur)
        {
            Liste_Generateur_Generale generateurSelec = Listegenerateur.FirstOrDefault();
            foreach (Liste_Generateur_Generale generateur in Listegenerateur)
            {
                // The starting selection is skipped, so each entry is compared only against the
                // current choice.
                if (generateurSelec != generateur)
                {
                    if (generateurSelec.IndicePrioriteGen > generateur.IndicePrioriteGen)
                        generateurSelec = generateur;
                    else if (generateurSelec.IndicePrioriteGen == generateur.IndicePrioriteGen)
                    {
                        if (generateur.prodStockage != null)
                        {
                            if (generateur.prodStockage.Equals("Source_Ballon_Base"))
                            {
                                generateurSelec = generateur;
                                continue;
                            }
                        }
                    }
                }
            }
            return generateurSelec.typeGen;
        }
        #endregion Methodes
    }
}
