/*
 * Splits the energy a generation system must supply among its heating, cooling and domestic hot
 * water (DHW) zone groups, and prepares the strategies used to do it. Init binds delegates once
 * per service, depending on whether that service has any primary distribution network. It then
 * picks a generator priority scheme, sorts the generators for it, and creates the per-group demand
 * and consumption entries. At each step, Calcul_Energie_Total_Requise sums the primary network
 * demands into the m_Q_req_*_Tot_* totals, which Calcul_Ratio_Besoins turns into network shares,
 * group ratios and group demands. The combined heating and DHW ratio is computed last because it
 * reads those results. The remaining helpers set restart flags, pass the ambient temperature to
 * generators, run upstream sources and compute the downstream temperature for fictitious heating
 * networks.
 */
#region Using Directives

using COMETH.Moteur.Gen.Generateur;
using System;
using System.Collections.Generic;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.EspaceTampon;

#endregion

namespace COMETH.Moteur.Gen.Gestion_Regulation_Generation
{
    public partial class COMETH_Gestion_Regulation_Generation : COMETH_Objet, IMoteur_Element_Systeme_Connecte_Espace_Tampon
    {
        /// <summary>
        /// Must run before any per-step calculation, because every m_Calcul_* and m_Gestion_*
        /// delegate called later is bound here. Each choice depends on the collection counts at the
        /// moment of the call. The building collection is used only to find the building passed to
        /// the cooling networks.
        /// </summary>
        public virtual void Init(COMETH_Batiment_Collection cometh_batiment_collection)
        {
            #region Delegation

            // Ecs
            if (m_Dist_Primaire_ECS_Collection.Count != 0)
            {
                // With at least one primary DHW network, the collection is initialised and the
                // variants that do real work are bound; otherwise the Sans variants below leave
                // the DHW ratios untouched.
                m_Dist_Primaire_ECS_Collection.Init();
                m_Calcul_Dist_Primaire_ECS = Run_Avec_Dist_Primaire_ECS;
                m_Calcul_Ratio_Besoins_Ecs = Calcul_Ratio_Besoins_Avec_Ecs;
                Calcul_Demande_energie_par_groupe_Ecs = Calcul_Demande_energie_par_groupe_Ecs_Active;
            }
            else
            {
                // Calcul_Ratio_Besoins_Sans_Ecs is empty, so m_Q_req_ecs keeps the zeros written
                // during group initialisation.
                m_Calcul_Dist_Primaire_ECS = Run_Sans_Dist_Primaire_ECS;
                m_Calcul_Ratio_Besoins_Ecs = Calcul_Ratio_Besoins_Sans_Ecs;
            }

            // Chauffage
            if (m_Dist_Primaire_Chaud_Collection.Count != 0)
            {
                m_Dist_Primaire_Chaud_Collection.Init();
                m_Calcul_Dist_Primaire_Chaud = Run_Avec_Dist_Primaire_Chaud;
                Calcul_Demande_energie_par_groupe_Chaud = Calcul_Demande_energie_par_groupe_Avec_Chaud;
                m_Calcul_Ratio_Besoins_Chaud = Calcul_Ratio_Besoins_Avec_Chaud;
                // The maximum heating temperature of the primary networks is cached once here
                // rather than read from the collection each step.
                m_Theta_Max_Ch_dp = m_Dist_Primaire_Chaud_Collection.Theta_Max_Ch;
                // Only the last network in the collection decides the temperature method. With two
                // networks where the first is hydraulic and the last fictitious, the fictitious
                // method is used for both.
                if (m_Dist_Primaire_Chaud_Collection[m_Dist_Primaire_Chaud_Collection.Count - 1].Ges_Reg_Primaire_Chaud.Type_Prim == RT_Type_2nd.Reseau_Distribution_Fictif)
                    m_Calcul_Temperatures_Fonctionnement_Generation_Chaud = Calcul_Temperatures_Fonctionnement_Generation_Fictif_Chaud;
                else
                    m_Calcul_Temperatures_Fonctionnement_Generation_Chaud = Calcul_Temperatures_Fonctionnement_Generation_Hydraulique_Chaud;
            }
            else
            {
                m_Calcul_Dist_Primaire_Chaud = Run_Sans_Dist_Primaire_Chaud;
                m_Calcul_Ratio_Besoins_Chaud = Calcul_Ratio_Besoins_Sans_Chaud;
                // The Sans_Reseaux temperature method is empty, so generation temperatures for
                // this service are not recomputed at each step.
                m_Calcul_Temperatures_Fonctionnement_Generation_Chaud = Calcul_Temperatures_Fonctionnement_Generation_Sans_Reseaux;
            }

            // Refroidissement
            if (m_Dist_Primaire_Froid_Collection.Count != 0)
            {
                // The cooling networks are initialised with the generation's building (Id_Bat); a default building when none matches.
                COMETH_Batiment m_Bat = new COMETH_Batiment();
                // Linear search for the building whose Index equals Id_Bat. The first match wins,
                // and when nothing matches, the freshly constructed default building is passed on.
                foreach (COMETH_Batiment b_cometh in cometh_batiment_collection)
                {
                    if (b_cometh.Index == this.Id_Bat)
                    {
                        m_Bat = b_cometh;
                        break;
                    }
                }
                // Unlike the heating and DHW collections, the cooling networks need a building to
                // initialise.
                m_Dist_Primaire_Froid_Collection.Init(m_Bat);
                m_Calcul_Dist_Primaire_Froid = Run_Avec_Dist_Primaire_Froid;
                Calcul_Demande_energie_par_groupe_Froid = Calcul_Demande_energie_par_groupe_Froid_Active;
                m_Calcul_Ratio_Besoins_Froid = Calcul_Ratio_Besoins_Avec_Froid;
                // Mirror of the heating case: the minimum cooling temperature of the primary
                // networks is cached for later steps.
                m_Theta_Min_Fr_dp = m_Dist_Primaire_Froid_Collection.Theta_Min_Fr;
                if (m_Dist_Primaire_Froid_Collection[m_Dist_Primaire_Froid_Collection.Count - 1].Ges_Reg_Primaire_Froid.Type_Prim == RT_Type_2nd.Reseau_Distribution_Fictif)
                    m_Calcul_Temperatures_Fonctionnement_Generation_Froid = Calcul_Temperatures_Fonctionnement_Generation_Fictif_Froid;
                else
                    m_Calcul_Temperatures_Fonctionnement_Generation_Froid = Calcul_Temperatures_Fonctionnement_Generation_Hydraulique_Froid;
            }
            else
            {
                m_Calcul_Dist_Primaire_Froid = Run_Sans_Dist_Primaire_Froid;
                m_Calcul_Ratio_Besoins_Froid = Calcul_Ratio_Besoins_Sans_Froid;
                m_Calcul_Temperatures_Fonctionnement_Generation_Froid = Calcul_Temperatures_Fonctionnement_Generation_Sans_Reseaux;
            }

            #endregion

            // Seasonal generation state is initialised after all network collections, so it is
            // ready before the priority sort and group setup.
            m_Saison_Generation.Init();

            #region Tri priorités des intergroupes

            // Exactly one priority scheme is set up. A priority type matching none of the three
            // branches leaves the m_Gestion_* delegates unassigned.
            if (m_Type_Priorite == E_Type_Priorite.Sans_priorite)
            {
                // With no priority, generators share the load in proportion to their nominal
                // power, so these ratios are needed before any handler runs.
                Calcul_Ratio_Repartitions_Puissances_Nominales_Generateurs();

                m_Gestion_Priorite_Fonctionnement_Generateur = Gestion_Sans_Priorite_Fonctionnement_Generateur;

                // Each service gets its own handler only when it has primary networks; otherwise
                // all three share the same no-generator handler.
                if (m_Dist_Primaire_Chaud_Collection.Count != 0) m_Gestion_Sans_Priorite_Avec_Sans_Chauffage = Gestion_Sans_Priorite_Chauffage;
                else m_Gestion_Sans_Priorite_Avec_Sans_Chauffage = Gestion_Sans_Priorite_Sans_Generateur;

                if (m_Dist_Primaire_Froid_Collection.Count != 0) m_Gestion_Sans_Priorite_Avec_Sans_Refroidissement = Gestion_Sans_Priorite_Refroidissement;
                else m_Gestion_Sans_Priorite_Avec_Sans_Refroidissement = Gestion_Sans_Priorite_Sans_Generateur;

                if (m_Dist_Primaire_ECS_Collection.Count != 0) m_Gestion_Sans_Priorite_Avec_Sans_Ecs = Gestion_Sans_Priorite_Ecs;
                else m_Gestion_Sans_Priorite_Avec_Sans_Ecs = Gestion_Sans_Priorite_Sans_Generateur;
            }
            else if (m_Type_Priorite == E_Type_Priorite.Generateurs_En_Cascade)
            {
                // Generators are first split by service and then ordered by priority within each
                // list; the cascade handlers depend on that order.
                Tri_Generateur_Ch_Fr_Ecs();
                Tri_Generateurs_Selon_Priorite();

                m_Gestion_Priorite_Fonctionnement_Generateur = Gestion_Cascade_Fonctionnement_Generateur;

                if (m_Dist_Primaire_Chaud_Collection.Count != 0) m_Gestion_Cascade_Avec_Sans_Chauffage = Gestion_Cascade_Chauffage;
                else m_Gestion_Cascade_Avec_Sans_Chauffage = Gestion_Sans_Priorite_Sans_Generateur;

                if (m_Dist_Primaire_Froid_Collection.Count != 0) m_Gestion_Cascade_Avec_Sans_Refroidissement = Gestion_Cascade_Refroidissement;
                else m_Gestion_Cascade_Avec_Sans_Refroidissement = Gestion_Sans_Priorite_Sans_Generateur;

                if (m_Dist_Primaire_ECS_Collection.Count != 0) m_Gestion_Cascade_Avec_Sans_Ecs = Gestion_Cascade_Ecs;
                else m_Gestion_Cascade_Avec_Sans_Ecs = Gestion_Sans_Priorite_Sans_Generateur;
            }
            else if (m_Type_Priorite == E_Type_Priorite.Generateurs_Alternes)
            {
                // The last generator's service type selects the alternated variant. Single-service
                // generators and heating-plus-cooling generators take the mono-service path.
                if (m_Generateur_Collection[m_Generateur_Collection.Count - 1].Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement || m_Generateur_Collection[m_Generateur_Collection.Count - 1].Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Refroidissement || m_Generateur_Collection[m_Generateur_Collection.Count - 1].Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage)
                {
                    Tri_Generateur_Ch_Fr_Ecs();
                    Tri_Generateurs_Selon_Puissances_Nominales();

                    m_Gestion_Priorite_Fonctionnement_Generateur = Gestion_Alterne_Fonctionnement_Generateur_Mono_Poste;

                    if (m_Dist_Primaire_Chaud_Collection.Count != 0) m_Gestion_Alterne_Avec_Sans_Chauffage_Mono_Poste = Gestion_Alterne_Chauffage_Mono_Poste;
                    else m_Gestion_Alterne_Avec_Sans_Chauffage_Mono_Poste = Gestion_Sans_Priorite_Sans_Generateur;

                    if (m_Dist_Primaire_Froid_Collection.Count != 0) m_Gestion_Alterne_Avec_Sans_Refroidissement_Mono_Poste = Gestion_Alterne_Refroidissement_Mono_Poste;
                    else m_Gestion_Alterne_Avec_Sans_Refroidissement_Mono_Poste = Gestion_Sans_Priorite_Sans_Generateur;

                    if (m_Dist_Primaire_ECS_Collection.Count != 0) m_Gestion_Alterne_Avec_Sans_Ecs_Mono_Poste = Gestion_Alterne_Ecs_Mono_Poste;
                    else m_Gestion_Alterne_Avec_Sans_Ecs_Mono_Poste = Gestion_Sans_Priorite_Sans_Generateur;
                }
                else if (m_Generateur_Collection[m_Generateur_Collection.Count - 1].Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS)
                {
                    // Heating-plus-DHW generators get their own sort and a handler that manages
                    // both services together.
                    Tri_Generateur_Ch_Ecs();
                    Tri_Generateurs_Ch_Ecs_Selon_Puissances_Nominales();

                    m_Gestion_Priorite_Fonctionnement_Generateur = Gestion_Alterne_Fonctionnement_Generateur_Chauffage_Et_ECS;
                }
                else if (m_Generateur_Collection[m_Generateur_Collection.Count - 1].Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.Chauffage_et_Refroidissement_et_ECS)
                {
                    // Generators serving heating, cooling and DHW are split by a multi-service
                    // sort, then ordered by nominal power for the heating-and-DHW pairing.
                    Tri_Generateur_MultiPoste_Ch_Fr_Ecs();
                    Tri_Generateurs_Ch_Ecs_Selon_Puissances_Nominales();

                    m_Gestion_Priorite_Fonctionnement_Generateur = Gestion_Alterne_Fonctionnement_Generateur_Chauffage_Et_ECS;

                    // A second ordering by nominal power is done for the cooling-and-DHW pairing,
                    // using the same sorted generators.
                    Tri_Generateurs_Fr_Ecs_Selon_Puissances_Nominales();

                    m_Gestion_Priorite_Fonctionnement_Generateur = Gestion_Alterne_Fonctionnement_Generateur_Refroidissement_Et_ECS;
                }
                else throw new NotSupportedException("La gestion régulation altérnée n'accepte pas de générateurs multiposte chauffage/refroidissement.");
            }

            #endregion

            // The ratio methods fall back to the m_Rat_Surf_Dess_* values when demand totals are
            // not positive, so this runs during Init, before any ratio is computed.
            Calcul_Ratio_Repartition_Surfaciques();

            #region Initialisation des objets

            // Each heating group starts with zero demand and empty effective and primary
            // consumption matrices, and is published in the output group list.
            foreach (Int32 item in m_List_Gr_Ch)
            {
                m_Q_req_ch[item] = 0;
                m_Q_Cef_gr[item] = new COMETH_Matrice_Consommation();
                m_Q_Cep_gr[item] = new COMETH_Matrice_Consommation();
                m_Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch.Add(item);
            }

            foreach (Int32 item in m_List_Gr_ECS)
            {
                m_Q_req_ecs[item] = 0;
                // A group id listed for several services has a single entry in m_Q_Cef_gr and
                // m_Q_Cep_gr; a later loop replaces it with another new empty matrix.
                m_Q_Cep_gr[item] = new COMETH_Matrice_Consommation();
                m_Q_Cef_gr[item] = new COMETH_Matrice_Consommation();
                m_Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_ECS.Add(item);
            }

            foreach (Int32 item in m_List_Gr_Fr)
            {
                m_Q_req_fr[item] = 0;
                m_Q_Cep_gr[item] = new COMETH_Matrice_Consommation();
                m_Q_Cef_gr[item] = new COMETH_Matrice_Consommation();
                m_Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Fr.Add(item);
            }
            // Builds the union of heating and DHW groups, heating first, with no duplicates. For
            // example, heating [1,2] and DHW [2,3] give [1,2,3]. The combined ratio iterates over
            // this list.
            foreach (Int32 item in m_List_Gr_Ch)
            {
                m_List_Gr_Ch_Ecs.Add(item);
                m_Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs.Add(item);
            }
            foreach (Int32 item in m_List_Gr_ECS)
            {
                if (!m_List_Gr_Ch_Ecs.Contains(item))
                {
                    m_List_Gr_Ch_Ecs.Add(item);
                    m_Data_Sortie_Gestion_Regulation_Generation.O_List_Gr_Ch_Ecs.Add(item);
                }
            }

            #endregion
        }

        #region Calcul List Ratio Besoins
        /// <summary>
        /// Calcul l'énergie totale requise au niveau du générateur (avec pertes au niveau des réseaux + avec et sans Bouclage) Sans prendre en compte les descendantes
        /// </summary>
        protected virtual void Calcul_Energie_Total_Requise()
        {
            // AR totals add the carried-over m_Q_rep_*_h_1 amounts, while SR totals are the raw
            // network demand; only the SR totals are used to compute ratios.
            Double Tmp_Q_req_Ch = 0;
            Double Tmp_Q_req_Fr = 0;

            foreach (RT2012.Extensions.Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud Moteur in m_Dist_Primaire_Chaud_Collection) Tmp_Q_req_Ch += Moteur.Phi_Sys_Prim;
            m_Q_req_Ch_Tot_AR = Tmp_Q_req_Ch + m_Q_rep_Ch_h_1;
            m_Q_req_Ch_Tot_SR = Tmp_Q_req_Ch;

            // Cooling Phi_Sys_Prim values are negative for a cooling demand, so the sum is negated
            // to give a positive total. For example, -3 and -2 give SR = 5.
            foreach (COMETH.COMETH_Distribution_Intergroupe_Froid Moteur in m_Dist_Primaire_Froid_Collection) Tmp_Q_req_Fr += Moteur.Phi_Sys_Prim;
            m_Q_req_Fr_Tot_AR = (-Tmp_Q_req_Fr) + m_Q_rep_Fr_h_1;
            m_Q_req_Fr_Tot_SR = (-Tmp_Q_req_Fr);

            // DHW demand is read as one aggregate from the collection rather than summed network
            // by network.
            m_Q_req_Ecs_Tot_SR = m_Dist_Primaire_ECS_Collection.Qw_prim;
            m_Q_req_Ecs_Tot_AR = m_Dist_Primaire_ECS_Collection.Qw_prim + m_Q_rep_Ecs_h_1;
        }

        /// <summary>
        /// For each heating group, AddLineTo is called on the generation matrix with the group's
        /// matrix, and then the group's heating line is scaled by the group's ratio. The scaling
        /// therefore applies to what the line holds after the addition, and the two calls must stay
        /// in this order.
        /// </summary>
        internal void Calcul_Demande_energie_par_groupe_Avec_Chaud()
        {
            foreach (Int32 e in m_List_Gr_Ch)
            {
                m_Q_Cef_Gen.AddLineTo(E_Fonction_Generateur.Chauffage, m_Q_Cef_gr[e]);
                m_Q_Cef_gr[e].Multiply_Line(E_Fonction_Generateur.Chauffage, m_Rat_Bes_gr_Ch[e]);
            }
            // Group demands are broadcast only for heating and cooling; the DHW variant below
            // broadcasts nothing.
            Broadcast_Qreq_Ch(m_Q_req_ch);
        }

        internal void Calcul_Demande_energie_par_groupe_Froid_Active()
        {
            foreach (Int32 e in m_List_Gr_Fr)
            {
                m_Q_Cef_Gen.AddLineTo(E_Fonction_Generateur.Refroidissement, m_Q_Cef_gr[e]);
                m_Q_Cef_gr[e].Multiply_Line(E_Fonction_Generateur.Refroidissement, m_Rat_Bes_gr_Fr[e]);
            }
            Broadcast_Qreq_Fr(m_Q_req_fr);
        }

        /// <summary>
        /// Same add-then-scale sequence as heating, applied to the DHW line and m_Rat_Bes_gr_Ecs.
        /// </summary>
        internal void Calcul_Demande_energie_par_groupe_Ecs_Active()
        {
            foreach (Int32 e in m_List_Gr_ECS)
            {
                m_Q_Cef_Gen.AddLineTo(E_Fonction_Generateur.ECS, m_Q_Cef_gr[e]);
                m_Q_Cef_gr[e].Multiply_Line(E_Fonction_Generateur.ECS, m_Rat_Bes_gr_Ecs[e]);
            }
        }

        /// <summary>
        /// These empty variants can be bound when a service has no network, making the per-group
        /// demand step a no-op.
        /// </summary>
        internal void Calcul_Demande_energie_par_groupe_chaud_Inactive()
        {
        }

        internal void Calcul_Demande_energie_par_groupe_froid_Inactive()
        {
        }

        internal void Calcul_Demande_energie_par_groupe_ecs_Inactive()
        {
        }

        /// <summary>
        /// The per-service ratios must come first: the combined heating and DHW ratio reads
        /// m_Q_req_ch, m_Q_req_ecs, m_Rat_Bes_gr_Ch and m_Rat_Bes_gr_Ecs, which they write.
        /// </summary>
        protected void Calcul_Ratio_Besoins()
        {
            m_Calcul_Ratio_Besoins_Chaud();
            m_Calcul_Ratio_Besoins_Froid();
            m_Calcul_Ratio_Besoins_Ecs();

            Calcul_Ratio_Besoin_Chaud_Ecs();
        }

        private void Calcul_Ratio_Besoin_Chaud_Ecs()
        {
            // Each group's share is its heating plus DHW demand over the combined total, and a
            // service the group lacks counts as zero. For example, group 1 with 30 heating and 10
            // DHW, against totals 80 + 20, gets 40 / 100 = 0.4.
            if (m_Q_req_Ch_Tot_SR + m_Q_req_Ecs_Tot_SR > 0)
            {
                foreach (Int32 Id in m_List_Gr_Ch_Ecs)
                {
                    m_Rat_Bes_gr_Ch_Ecs[Id] = ((m_Q_req_ch.ContainsKey(Id) ? m_Q_req_ch[Id] : 0)
                                             + (m_Q_req_ecs.ContainsKey(Id) ? m_Q_req_ecs[Id] : 0)) / (m_Q_req_Ch_Tot_SR + m_Q_req_Ecs_Tot_SR);
                }
            }
            else
            {
                // With no combined demand, the share comes from design areas instead. Each
                // network's area is weighted by the group's service ratio, and the sum is divided
                // by m_A_dess_Ch_ECS.
                foreach (Int32 Id in m_List_Gr_Ch_Ecs)
                {
                    Double Adess_ch = 0;
                    Double Adess_ecs = 0;
                    // The group's heating ratio is the same factor for every network, so Adess_ch
                    // is that ratio times the sum of all the heating networks' Adess.
                    foreach (RT2012.Extensions.Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud Moteur in m_Dist_Primaire_Chaud_Collection)
                        Adess_ch += Moteur.Ges_Reg_Primaire_Chaud.Adess * (m_Rat_Bes_gr_Ch.ContainsKey(Id) ? m_Rat_Bes_gr_Ch[Id] : 0);
                    foreach (RT2012.Extensions.Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS Moteur in m_Dist_Primaire_ECS_Collection)
                        Adess_ecs += Moteur.Adess_e * (m_Rat_Bes_gr_Ecs.ContainsKey(Id) ? m_Rat_Bes_gr_Ecs[Id] : 0);
                    m_Rat_Bes_gr_Ch_Ecs[Id] = (Adess_ch + Adess_ecs) / m_A_dess_Ch_ECS;
                }
            }
        }

        /// <summary>
        /// First each primary network gets its share of the total heating demand. Those shares then
        /// weight each network's own group ratios to give one ratio per group, and the ratio times
        /// the total gives each group's demand.
        /// </summary>
        private void Calcul_Ratio_Besoins_Avec_Chaud()
        {
            // For example, networks with Phi 60 and 40 get shares 0.6 and 0.4. A zero or negative
            // total switches to the design-area shares instead, which avoids dividing by zero.
            if (m_Q_req_Ch_Tot_SR > 0)
            {
                foreach (RT2012.Extensions.Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud Moteur in m_Dist_Primaire_Chaud_Collection)
                    m_Rat_Bes_Gen_Ch[Moteur.Index] = Moteur.Phi_Sys_Prim / m_Q_req_Ch_Tot_SR;
            }
            else
            {
                foreach (RT2012.Extensions.Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud Moteur in m_Dist_Primaire_Chaud_Collection)
                    m_Rat_Bes_Gen_Ch[Moteur.Index] = m_Rat_Surf_Dess_Ch[Moteur.Index];
            }

            // The group ratios are accumulated with += below, so they are reset first; otherwise
            // the previous step's values would add in.
            foreach (Int32 Id_Groupe in m_List_Gr_Ch) m_Rat_Bes_gr_Ch[Id_Groupe] = 0;
            // Continuing the example: the 0.6 network splits 0.5/0.5 between groups 1 and 2, and
            // the 0.4 network sends all to group 2. Group 1 gets 0.3 and group 2 gets 0.7.
            foreach (RT2012.Extensions.Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud Moteur in m_Dist_Primaire_Chaud_Collection)
            {
                foreach (KeyValuePair<Int32, Double> item in Moteur.Ges_Reg_Primaire_Chaud.Rat_Bes_Gr)
                    m_Rat_Bes_gr_Ch[item.Key] += item.Value * m_Rat_Bes_Gen_Ch[Moteur.Index];
            }

            // With a total of 100, the groups' demands become 30 and 70.
            foreach (Int32 Id_Groupe in m_List_Gr_Ch) m_Q_req_ch[Id_Groupe] = m_Q_req_Ch_Tot_SR * m_Rat_Bes_gr_Ch[Id_Groupe];
        }

        /// <summary>
        /// Same three stages as heating. Each network's Phi_Sys_Prim is negated so that the shares
        /// are positive against the positive cooling total.
        /// </summary>
        private void Calcul_Ratio_Besoins_Avec_Froid()
        {
            if (m_Q_req_Fr_Tot_SR > 0)
            {
                foreach (COMETH.COMETH_Distribution_Intergroupe_Froid Moteur in m_Dist_Primaire_Froid_Collection)
                    m_Rat_Bes_Gen_Fr[Moteur.Index] = ((-Moteur.Phi_Sys_Prim) / m_Q_req_Fr_Tot_SR);
            }
            else
            {
                foreach (COMETH.COMETH_Distribution_Intergroupe_Froid Moteur in m_Dist_Primaire_Froid_Collection)
                    m_Rat_Bes_Gen_Fr[Moteur.Index] = m_Rat_Surf_Dess_Fr[Moteur.Index];
            }

            // Reset needed before the += accumulation, as for heating.
            foreach (Int32 Id_Groupe in m_List_Gr_Fr) m_Rat_Bes_gr_Fr[Id_Groupe] = 0;
            foreach (COMETH.COMETH_Distribution_Intergroupe_Froid Moteur in m_Dist_Primaire_Froid_Collection)
            {
                foreach (KeyValuePair<Int32, Double> item in Moteur.Ges_Reg_Primaire_Froid.Rat_Bes_Gr)
                    m_Rat_Bes_gr_Fr[item.Key] += item.Value * m_Rat_Bes_Gen_Fr[Moteur.Index];
            }

            foreach (Int32 Id_Groupe in m_List_Gr_Fr) m_Q_req_fr[Id_Groupe] = m_Q_req_Fr_Tot_SR * m_Rat_Bes_gr_Fr[Id_Groupe];
        }

        /// <summary>
        /// Same three stages as heating, using Phi_Sys_Prim_Ecs over the Qw_prim total and the
        /// networks' Rat_Bes_Gr_Ecs.
        /// </summary>
        private void Calcul_Ratio_Besoins_Avec_Ecs()
        {
            if (m_Q_req_Ecs_Tot_SR > 0)
            {
                foreach (RT2012.Extensions.Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS Moteur in m_Dist_Primaire_ECS_Collection)
                    m_Rat_Bes_Gen_Ecs[Moteur.Index] = Moteur.Phi_Sys_Prim_Ecs / m_Q_req_Ecs_Tot_SR;
            }
            else
            {
                foreach (RT2012.Extensions.Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS Moteur in m_Dist_Primaire_ECS_Collection)
                    m_Rat_Bes_Gen_Ecs[Moteur.Index] = m_Rat_Surf_Dess_Ecs[Moteur.Index];
            }

            // Reset needed before the += accumulation, as for heating.
            foreach (Int32 Id_Groupe in m_List_Gr_ECS) m_Rat_Bes_gr_Ecs[Id_Groupe] = 0;
            foreach (RT2012.Extensions.Distribution_Intergroupe_ECS.IMoteur_Distribution_Intergroupe_ECS Moteur in m_Dist_Primaire_ECS_Collection)
            {
                foreach (KeyValuePair<Int32, Double> item in Moteur.Rat_Bes_Gr_Ecs)
                    m_Rat_Bes_gr_Ecs[item.Key] += item.Value * m_Rat_Bes_Gen_Ecs[Moteur.Index];
            }

            foreach (Int32 Id_Groupe in m_List_Gr_ECS) m_Q_req_ecs[Id_Groupe] = m_Q_req_Ecs_Tot_SR * m_Rat_Bes_gr_Ecs[Id_Groupe];
        }

        private void Calcul_Ratio_Besoins_Avec_Chaud_Ecs()
        {
        }

        /// <summary>
        /// Empty variants bound by Init when a service has no primary network, so
        /// Calcul_Ratio_Besoins can call all three delegates unconditionally.
        /// </summary>
        private void Calcul_Ratio_Besoins_Sans_Chaud()
        {
        }

        private void Calcul_Ratio_Besoins_Sans_Froid()
        {
        }

        private void Calcul_Ratio_Besoins_Sans_Ecs()
        {
        }

        #endregion

        #region Calcul Relance

        /// <summary>
        /// The flag is cleared at every call and set as soon as any secondary heating distribution
        /// under any primary network reports Irelance; the early return skips the rest.
        /// </summary>
        protected void Indicateur_Relance_Ch()
        {
            m_Irelance_Ch = false;
            foreach (RT2012.Extensions.Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud Moteur in m_Dist_Primaire_Chaud_Collection)
            {
                foreach (RT2012.Extensions.Distribution_Groupe_Chaud.IMoteur_Distribution_Groupe_Chaud Dist_Gr_Ch in Moteur.Ges_Reg_Primaire_Chaud.Dist_Second_Chaud_Collection)
                {
                    if (Dist_Gr_Ch.Gestion_Regulation_Chaud.Irelance)
                    {
                        m_Irelance_Ch = true;
                        return;
                    }
                }
            }
        }

        /// <summary>
        /// Unlike heating, cooling restart is read at the primary regulation level, with the same
        /// clear-then-first-match logic.
        /// </summary>
        protected void Indicateur_Relance_Fr()
        {
            m_Irelance_Fr = false;
            foreach (COMETH.COMETH_Distribution_Intergroupe_Froid Moteur in m_Dist_Primaire_Froid_Collection)
            {
                if (Moteur.Ges_Reg_Primaire_Froid.Irelance)
                {
                    m_Irelance_Fr = true;
                    return;
                }
            }
        }
        #endregion

        #region Calcul Température et aux Source Amont
        /// <summary>
        /// Calcul la température ambiante du générateur en fonction de l'espace tampon
        /// </summary>
        protected void Calcul_Theta_Ambiante()
        {
            // Each generator receives the same ambient temperature from mAmbiance, overwriting any
            // earlier value.
            foreach (IMoteur_Generateur Moteur in m_Generateur_Collection)
            {
                Moteur.Theta_amb = mAmbiance.Theta_amb;
            }
        }
        /// <summary>
        /// Calcul les températures amont des générateurs amont
        /// </summary>
        protected void Calcul_Temp_Amont()
        {
            // Every upstream source recomputes its own upstream temperature; nothing is returned
            // or summed here.
            foreach (IMoteur_Source_Amont Moteur in m_Source_Amont_Collection) Moteur.Run_Temp_Amont();
        }
        /// <summary>
        /// Calcul de l'auxiliaire des sources amont
        /// </summary>
        private void Calcul_Aux_Amont()
        {
            foreach (RT2012.Extensions.IMoteur_Source_Amont Moteur in m_Source_Amont_Collection)
            {
                #region Calcul auxiliaire sur sources amont

                // Each source runs its auxiliary calculation with the seasonal heating and cooling
                // authorisations, the DHW Id_encl_e value and m_generateurs_en_froid, before its
                // generators' Waux_Am values are read.
                Moteur.Run_Conso_Aux(m_Saison_Generation.Aut_eff_gen_ch, m_Saison_Generation.Aut_eff_gen_fr, m_Dist_Primaire_ECS_Collection.Id_encl_e, m_generateurs_en_froid);

                foreach (RT2012.Extensions.IMoteur_Generateur_Thermodynamique Gen in Moteur.Generateurs_Thermodynamiques_connectes)
                {
                    // The branch order decides classification. DHW generators are tested
                    // first. A generator implementing both cooling and heating services lands in
                    // the cooling branch, and one matching no branch adds nothing. Totals
                    // accumulate across all upstream sources.
                    if (Gen.Id_Fou_Gen == RT_Types_Fonctionnements_Generateur.ECS)
                    {
                        Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.ECS_Electricite] = Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.ECS_Electricite] + Gen.Waux_Am;
                        // A DHW generator implements IMoteur_Service_ECS. Its electricity is booked
                        // with the generation's service; only its supply-network energy is added.
                        Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.ECS_Reseau_de_fourniture] = Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.ECS_Reseau_de_fourniture] + ((IMoteur_Service_ECS)Gen).Q_Cef_Ecs[RT_Types_Energies.Reseau_de_fourniture];
                    }
                    else if (Gen is IMoteur_Service_Refroidissement && !(Gen is COMETH_Interaction_Source_Amont))
                    {
                        // A COMETH_Interaction_Source_Amont is kept out of the cooling branch, so
                        // if it also implements IMoteur_Service_Chauffage it is booked under
                        // heating.
                        Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.Refroidissement_Electricite] = Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.Refroidissement_Electricite] + Gen.Waux_Am;
                        Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.Refroidissement_Reseau_de_fourniture] = Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.Refroidissement_Reseau_de_fourniture] + ((IMoteur_Service_Refroidissement)Gen).Q_Cef_Fr[RT_Types_Energies.Reseau_de_fourniture];
                    }
                    else if (Gen is IMoteur_Service_Chauffage)
                    {
                        // The heating branch adds auxiliary electricity and supply-network energy
                        // just as the cooling branch does.
                        Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.Chauffage_Electricite] = Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.Chauffage_Electricite] + Gen.Waux_Am;
                        Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.Chauffage_Reseau_de_fourniture] = Q_Cef_Gen[E_Fonction_Gen_Id_En_Gen.Chauffage_Reseau_de_fourniture] + ((IMoteur_Service_Chauffage)Gen).Q_Cef_Ch[RT_Types_Energies.Reseau_de_fourniture];
                    }
                }
                #endregion


            }

        }

        /// <summary>
        /// Empty method bound when a service has no primary network, so the temperature step does
        /// nothing for that service.
        /// </summary>
        public void Calcul_Temperatures_Fonctionnement_Generation_Sans_Reseaux()
        {

        }

        /// <summary>
        /// The downstream temperature is a weighted mean of each network's equivalent downstream
        /// air temperature, weighted by the network's demand share. It must be reset because it
        /// accumulates with +=.
        /// </summary>
        public void Calcul_Temperatures_Fonctionnement_Generation_Fictif_Chaud()
        {
            m_Theta_Aval_Ch = 0;

            // The weights come from m_Rat_Bes_Gen_Ch as last set by the heating ratio calculation.
            // For example, shares 0.6 and 0.4 with 20 and 25 give 12 + 10 = 22.
            foreach (RT2012.Extensions.Distribution_Intergroupe_Chaud.IMoteur_Distribution_Intergroupe_Chaud Moteur in m_Dist_Primaire_Chaud_Collection)
                m_Theta_Aval_Ch += (m_Rat_Bes_Gen_Ch[Moteur.Index] * Moteur.Ges_Reg_Primaire_Chaud.Theta_air_aval_eq);
        }

        #endregion
    }
}
