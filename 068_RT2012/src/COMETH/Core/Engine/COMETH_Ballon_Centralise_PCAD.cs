// Brought from 046_RE2020 (Core/Engine/COMETH_Ballon_Centralise_PCAD.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Moteur.Sto.Eau_Chaude;
using RT2012.Extensions.Distribution_Intergroupe_ECS;
using COMETH.Data.Sortie.Dis.Data_Distribution;
using RT2012.Extensions.Distribution_Groupe_ECS;

namespace COMETH
{
    /// <summary>
    /// Central storage tank feeding intergroup hot-water distributions. Transfert_Data must run
    /// after construction, since it builds the generic tank, the distributions and the
    /// ambient-temperature delegate that the other methods use. Within an hour,
    /// Calcul_Energie_Contenue must precede Calcul_Energie_Disponible_Distribution_Intergroupe,
    /// which sets the primary losses that Soustraction_Puissance reads.
    /// </summary>
    public class COMETH_Ballon_Centralise_PCAD : COMETH_Generateur
    {
        #region Definition des delegates

        public delegate void Calcul_Demande_energie_par_groupe();
        private delegate void D_Recupere_Theta_amb();
        #endregion Definition des delegate

        #region Definition des evenements
        /// <summary>
        /// Raised by Send_Pertes_Aux_Groupes with the per-group ambient losses keyed by group
        /// index.
        /// </summary>
        public event Broadcast_Pertes Broadcast_Pertes_PCAD_amb;
        #endregion Definition des evenements

        #region Delegate
        public Calcul_Demande_energie_par_groupe Calcul_Demande_energie_par_groupe_ecs;
        #endregion Delegate

        #region Variables et Proprietes a remplacer

        #endregion Variables et Proprietes a remplacer

        private double m_Q_Contenue;
        /// <summary>
        /// Recomputed from zero on each Calcul_Energie_Disponible_Distribution_Intergroupe call;
        /// Soustraction_Puissance adds it to the supplied energy.
        /// </summary>
        private double m_Somme_Pertes_Prim;
        /// <summary>
        /// Keyed by group index; keys stay from earlier hours, and their values are reset to 0 only
        /// for groups served in the current call.
        /// </summary>
        private Dictionary<int, double> m_Phi_gen_amb = new Dictionary<int, double>(0);

        private COMETH_Assemblage_Ballon_Generique m_Assemblage_Ballon_Generique;

        private COMETH_Distribution_Intergroupe_ECS_Collection m_Distribution_Intergroupe_ECS_Collection;
        private List<double> m_List_Gr = new List<double>();
        public List<double> List_Gr
        {
            get { return m_List_Gr; }
            set { m_List_Gr = value; }
        }
        private double m_phi_perte_vc_sto;
        private double m_Qw_sto_unit_e;
        public double phi_perte_vc_sto
        {
            get { return m_phi_perte_vc_sto; }
        }
        public double Qw_sto_unit_e
        {
            get { return m_Qw_sto_unit_e; }
            set { m_Qw_sto_unit_e = value; }
        }

        COMETH_Data_Sortie_Ballon_PCAD m_Data_Sortie_Assemblage_Ballon_Centralise_PCAD;

        public COMETH_Assemblage_Ballon_Generique Assemblage_Ballon_Generique
        {
            get { return m_Assemblage_Ballon_Generique; }
            set { m_Assemblage_Ballon_Generique = value; }
        }

        public COMETH_Distribution_Intergroupe_ECS_Collection Distribution_Intergroupe_ECS_Collection
        {
            get { return m_Distribution_Intergroupe_ECS_Collection; }
            set { m_Distribution_Intergroupe_ECS_Collection = value; }
        }
        D_Recupere_Theta_amb Recupere_Theta_amb;
        /// <summary>
        /// Only the index and the output record are set here, while the generic tank assembly stays
        /// null until Transfert_Data.
        /// </summary>
        public COMETH_Ballon_Centralise_PCAD(COMETH_Data_Assemblage_Ballon_Centralise_PCAD aAssemblage_Ballon,
                                            COMETH_Data_Sortie_Ballon_PCAD aData_Sortie_Assemblage_Ballon_D_PCAD, int aPos_Gen, int aId_raccord_gnr)
            : base(aAssemblage_Ballon, aData_Sortie_Assemblage_Ballon_D_PCAD.Data_Sortie_Generateur, aPos_Gen, aId_raccord_gnr)
        {

            m_Distribution_Intergroupe_ECS_Collection = new COMETH_Distribution_Intergroupe_ECS_Collection();
            m_Data_Sortie_Assemblage_Ballon_Centralise_PCAD = aData_Sortie_Assemblage_Ballon_D_PCAD;
            Copy(aAssemblage_Ballon);
            Cadenceur.OnEndHour += new EventHandler(Injecte_Data_Sortie);
        }

        public void Copy(COMETH_Data_Assemblage_Ballon_Centralise_PCAD aAssemblage_Ballon)
        {
            gh = aAssemblage_Ballon.Index;
        }

        /// <summary>
        /// Each element of the primary hot-water iterator gets a new output record. Built-in
        /// distributions are constructed and fed their data; extension ones are created through
        /// ExtensionsManager. Both kinds register empty loss and consumption broadcast lists under
        /// their Index, and Dictionary.Add throws ArgumentException if two share an Index.
        /// </summary>
        public void Transfert_Data(COMETH_Data_Assemblage_Ballon_Centralise_PCAD aAssemblage_Ballon, int aPos_Gen, int aId_raccord_gnr)
        {
            m_Assemblage_Ballon_Generique = new COMETH_Assemblage_Ballon_Generique(aAssemblage_Ballon.IAssemblage_Ballon, m_Data_Sortie_Assemblage_Ballon_Centralise_PCAD.Data_Sortie_Assemblage_Ballon_Generique, aPos_Gen, aId_raccord_gnr, false);
            m_Assemblage_Ballon_Generique.Attribution_Consommations_Base = m_Assemblage_Ballon_Generique.Attribution_Consommations_Base_Monoposte;
            m_Assemblage_Ballon_Generique.Calcul_Volume_Puise = m_Assemblage_Ballon_Generique.Calcul_Volume_Puise_Sans_Appoint;
            IEnumerator<NORBEMEX_Data_Distribution_Intergroupe_ECS> lIEnumPartageanteECS = aAssemblage_Ballon.IDist_Primaire_ECS_iterator;
            while (lIEnumPartageanteECS.MoveNext())
            {
                COMETH_Data_Sortie_Distribution_Intergroupe lData_Sortie_Distribution_Intergroupe = null;

                lData_Sortie_Distribution_Intergroupe = new COMETH_Data_Sortie_Distribution_Intergroupe();
                // The record is added before the type test, so elements matching neither branch
                // still get an output record.
                m_Data_Sortie_Assemblage_Ballon_Centralise_PCAD.Data_Sortie_Distribution_Intergroupe_ECS_Collection.Add(lData_Sortie_Distribution_Intergroupe);

                if (lIEnumPartageanteECS.Current is COMETH_Data_Distribution_Intergroupe_ECS)
                {
                    COMETH_Distribution_Intergroupe_ECS lDist_inter_Ecs = new COMETH_Distribution_Intergroupe_ECS(lIEnumPartageanteECS.Current as COMETH_Data_Distribution_Intergroupe_ECS, lData_Sortie_Distribution_Intergroupe);
                    lDist_inter_Ecs.Transfert_Data(lIEnumPartageanteECS.Current as COMETH_Data_Distribution_Intergroupe_ECS);

                    m_Distribution_Intergroupe_ECS_Collection.Add(lDist_inter_Ecs);
                    m_Distribution_Intergroupe_ECS_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lDist_inter_Ecs.Index, new List<Broadcast_Pertes>());
                    m_Distribution_Intergroupe_ECS_Collection.Broadcast_Conso_Prim_Collection.Add(lDist_inter_Ecs.Index, new List<Broadcast_Conso>());
                }
                else if (lIEnumPartageanteECS.Current is IData_Distribution_Intergroupe_ECS_Extension)
                {
                    IMoteur_Distribution_Intergroupe_ECS lMoteur_Dist_inter_Ecs = ExtensionsManager.AjouteDistributionIntergroupeEcsAuMoteur(lIEnumPartageanteECS.Current as IData_Distribution_Intergroupe_ECS_Extension);

                    m_Distribution_Intergroupe_ECS_Collection.Add(lMoteur_Dist_inter_Ecs);
                    m_Distribution_Intergroupe_ECS_Collection.Broadcast_Pertes_vc_Prim_Collection.Add(lMoteur_Dist_inter_Ecs.Index, new List<Broadcast_Pertes>());
                    m_Distribution_Intergroupe_ECS_Collection.Broadcast_Conso_Prim_Collection.Add(lMoteur_Dist_inter_Ecs.Index, new List<Broadcast_Conso>());
                }
            }

            // Gives the first tank four starting zone temperatures, matching the four zones summed
            // in Calcul_Energie_Contenue.
            m_Assemblage_Ballon_Generique.Ballon_Stockage[0].Theta_bz = new double[] { 50, 50, 50, 50 };

            // Position 0 reads the outdoor temperature and position 1 a fixed 20. Any other
            // position leaves the delegate null, so Calcul_Pertes would throw
            // NullReferenceException.
            if (aPos_Gen == 0)
            {
                Recupere_Theta_amb = Recupere_Theta_amb_Hors_Chauffe;
            }
            else if (aPos_Gen == 1)
            {
                Recupere_Theta_amb = Recupere_Theta_amb_Volume_Chauffe;
            }

        }

        private void Recupere_Theta_amb_Volume_Chauffe()
        {
            m_Theta_amb = 20;
        }

        private void Recupere_Theta_amb_Hors_Chauffe()
        {
            m_Theta_amb = Climat.Theta_ext.Valeur;
        }

        /// <summary>
        /// Sums zone volume times (zone temperature minus cold-water temperature) over four zones
        /// and scales by 1160.674. Example: four zones of 0.1 at 50 with cold water at 10 give
        /// lCapa = 16 and m_Q_Contenue = 18570.784.
        /// </summary>
        public void Calcul_Energie_Contenue()
        {
            double lCapa = 0;

            for (int lz = 0; lz < 4; lz++)
            {
                lCapa += m_Assemblage_Ballon_Generique.Ballon_Stockage[0].v_z[lz] * (m_Assemblage_Ballon_Generique.Ballon_Stockage[0].Theta_bz[lz] - Climat.Teau.Valeur);
            }
            m_Q_Contenue = 1160.674 * lCapa;
        }

        public void Calcul_Pertes()
        {
            // The ambient temperature is refreshed first so the losses use this hour's value.
            Recupere_Theta_amb();
            m_Assemblage_Ballon_Generique.Calcul_Pertes(E_Ballon.Principal, m_Theta_amb);
        }

        public void Soustraction_Puissance(double aQ_fou_ens_tot)
        {
            // Only a non-positive amount is injected into zone 3, the last of four: supplied 2000
            // with primary losses 300 gives -2300, while a sum of -100 gives 0.
            m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_Zone(E_Ballon.Principal, Math.Min(0, -(aQ_fou_ens_tot + m_Somme_Pertes_Prim)), 3);
        }

        public void Injection_Puissance_Fournie_dans_la_base(double aP_base)
        {
            m_Assemblage_Ballon_Generique.Injection_Puissance_Fournie_Zone(E_Ballon.Principal, aP_base, m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].z);
        }

        public void Calcul_Temperature_Apres_Puisage()
        {
            m_Assemblage_Ballon_Generique.Calcul_Temperature_Apres_Multi_Puisage(E_Ballon.Principal);
        }

        /// <summary>
        /// Recupere la température en bz de la dernière zone du ballon axp
        /// </summary>
        public double Theta_bz_Derniere_Zone
        {
            get
            {
                COMETH_Ballon_Stockage lBallon_Stockage_axp = m_Assemblage_Ballon_Generique.Ballon_Stockage[0];
                // The zone count comes from n_zone, unlike Calcul_Energie_Contenue, which assumes
                // four.
                return lBallon_Stockage_axp.Theta_bz[lBallon_Stockage_axp.n_zone - 1];
            }
        }

        /// <summary>
        /// Built-in distributions receive the last-zone temperature and are flagged as set from
        /// this tank; extension distributions are skipped in that pass. The whole collection is
        /// then run and both loss terms are summed over every distribution. The result is content
        /// minus losses, floored at 0: 18570.784 with 600 of losses gives 17970.784, and losses
        /// above the content give 0.
        /// </summary>
        public double Calcul_Energie_Disponible_Distribution_Intergroupe()
        {
            foreach (IMoteur_Distribution_Intergroupe_ECS lMoteur_Dist_inter_Ecs in m_Distribution_Intergroupe_ECS_Collection)
            {
                COMETH_Distribution_Intergroupe_ECS lDist_inter_Ecs = lMoteur_Dist_inter_Ecs as COMETH_Distribution_Intergroupe_ECS;
                if (lDist_inter_Ecs == null)
                {
                    continue;
                }
                lDist_inter_Ecs.Calcul_Theta_moy_prim_e(Theta_bz_Derniere_Zone);
                lDist_inter_Ecs.Has_Been_Set_From_PCAD = true;
            }
            m_Distribution_Intergroupe_ECS_Collection.Run();

            m_Somme_Pertes_Prim = 0;
            foreach (IMoteur_Distribution_Intergroupe_ECS lDist_inter_Ecs in m_Distribution_Intergroupe_ECS_Collection)
            {
                m_Somme_Pertes_Prim += lDist_inter_Ecs.phi_pertes_vc_prim_e + lDist_inter_Ecs.phi_pertes_hvc_prim_e;
            }
            return (Math.Max(0, m_Q_Contenue - m_Somme_Pertes_Prim));
        }

        /// <summary>
        /// The first pass zeroes every served group, so a group fed by several distributions
        /// accumulates all its shares in the second pass. Example: ratios 0.25 and 0.5 with
        /// m_Phi_vc = 400 give 100 + 200 = 300 for that group.
        /// </summary>
        public void Send_Pertes_Aux_Groupes()
        {
            foreach (IMoteur_Distribution_Intergroupe_ECS lDist_inter_Ecs in m_Distribution_Intergroupe_ECS_Collection)
            {
                foreach (IMoteur_Distribution_Groupe_ECS lDist_gr_Ecs in lDist_inter_Ecs.Dist_Second_ECS_Collection)
                {
                    m_Phi_gen_amb[lDist_gr_Ecs.Groupe.Index] = 0;
                }
            }
            foreach (IMoteur_Distribution_Intergroupe_ECS lDist_inter_Ecs in m_Distribution_Intergroupe_ECS_Collection)
            {
                foreach (IMoteur_Distribution_Groupe_ECS lDist_gr_Ecs in lDist_inter_Ecs.Dist_Second_ECS_Collection)
                {
                    m_Phi_gen_amb[lDist_gr_Ecs.Groupe.Index] += lDist_inter_Ecs.Rat_Surf_Gr_Ecs[lDist_gr_Ecs.Groupe.Index] * m_Phi_vc;
                }
            }
            Broadcast_Pertes_PCAD_amb(m_Phi_gen_amb);
        }

        public void Injecte_Pertes_Data_Sortie()
        {
            // RE2020-only part left out: the tank's per-zone loss outputs (O_Pez...), absent from 068's generic tank assembly.
        }
    }
}
