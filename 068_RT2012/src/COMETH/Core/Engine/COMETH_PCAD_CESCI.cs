// Brought from 046_RE2020 (Core/Engine/COMETH_PCAD_CESCI.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;

namespace COMETH
{
    /// <summary>
    /// Solar variant without a central tank. The solar loop is run first against the
    /// volume-weighted mean lower-zone temperature of the decentralised tanks. Its power p_sol is
    /// then split among the tanks by m_Rat_PCAD and injected at each tank's base, followed by the
    /// same top-up, consumption and heating sequence as in the other decentralised variants.
    /// </summary>
    public class COMETH_PCAD_CESCI : COMETH_PCAD
    {
        public COMETH_PCAD_CESCI(NORBEMEX_PCAD aPCAD, COMETH_Data_Sortie_PCAD aData_Sortie_PCAD, int aId_raccord_gnr)
            : base(aPCAD, aData_Sortie_PCAD, aId_raccord_gnr)
        { }

        /// <summary>
        /// Averages the base exchanger temperature over the tanks, weighted by unit count times the
        /// volume of the zone chosen by each tank's first thermostat. For example, tank A (2 units
        /// × 100 at 50) and tank B (1 × 200 at 40) give a total of 400 and a mean of 25 + 20 = 45.
        /// With no tanks both loops are skipped and 0 is returned. If every weighted volume is 0,
        /// each term is 0/0 and the result is NaN.
        /// </summary>
        private double Calcul_Temperature_Moyenne_Zones_Inferieures_Ballons()
        {
            double lTheta_bz_inf_bal = 0;
            double lVol_tot_utile = 0;

            // First pass only totals the weighted volume, which the second pass needs as its
            // divisor.
            foreach (COMETH_Ballon_Decentralise_PCAD lBall_Dec_PCAD in m_Ballon_Decentralise_PCAD_Collection)
            {
                int lz_ref = lBall_Dec_PCAD.Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].z;

                lVol_tot_utile += lBall_Dec_PCAD.nb_sto_b * lBall_Dec_PCAD.Assemblage_Ballon_Generique.Ballon_Stockage[0].v_z[lz_ref];
            }

            lTheta_bz_inf_bal = 0;
            foreach (COMETH_Ballon_Decentralise_PCAD lBall_Dec_PCAD in m_Ballon_Decentralise_PCAD_Collection)
            {
                int lz_ref = lBall_Dec_PCAD.Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[0].z;

                lTheta_bz_inf_bal += lBall_Dec_PCAD.nb_sto_b * lBall_Dec_PCAD.Assemblage_Ballon_Generique.Ballon_Stockage[0].v_z[lz_ref] * lBall_Dec_PCAD.Assemblage_Ballon_Generique.Recoit_Temperature_Echangeur_Base() / lVol_tot_utile;
            }
            return lTheta_bz_inf_bal;
        }


        public override void Run()
        {
            Init_Variables();
            Calcul_Besoins_Ballon_Decentralise();
            Calcul_Ratio_Besoins_ECS();
            Calcul_Ratio_Besoins_Chaud();
            Calcul_Temperatures_Fonctionnement_Appoint();
            Indicateur_Relance_Saison_Ch();
            // The next call runs the solar loop with the mean temperature from the helper above,
            // so that p_sol is known before the tanks are processed.
            m_Ballon_Decentralise_PCAD_Collection.Calcul_Volume_Puise();
            (m_Boucle_solaire as IMoteur_Service_ECS).Run_Ecs(0, Calcul_Temperature_Moyenne_Zones_Inferieures_Ballons(), 1);//Sert à calculer l'énergie disponible

            foreach (COMETH_Ballon_Decentralise_PCAD lBall_Dec_PCAD in m_Ballon_Decentralise_PCAD_Collection)
            {
                lBall_Dec_PCAD.Q_Cef_Ecs.Clear();
                lBall_Dec_PCAD.Q_Cef_Ch.Clear();

                lBall_Dec_PCAD.Init_Variables();
                lBall_Dec_PCAD.Calcul_Pertes();
                lBall_Dec_PCAD.Injecte_Pertes_Data_Sortie();
                // Unlike the central-tank variant, solar power goes straight in as required base
                // power. For example, ratio 0.5, p_sol 12 and 3 units give 0.5 × 12 / 3 = 2 per
                // unit.
                lBall_Dec_PCAD.Injection_Puissance_Requise_dans_la_base(m_Rat_PCAD[lBall_Dec_PCAD.Index] * m_Boucle_solaire.p_sol / lBall_Dec_PCAD.nb_sto_b);
                lBall_Dec_PCAD.Calcul_Temperature_Apres_Puisage();
                lBall_Dec_PCAD.Annule_Pertes_Appoint();
                // Top-up is computed after the solar injection and temperature update, so it only
                // covers what solar left unmet.
                lBall_Dec_PCAD.Calcul_Puissance_Requise_et_Fournie_par_lappoint(1);
                lBall_Dec_PCAD.Injection_Puissance_Fournie_dans_lappoint();
                lBall_Dec_PCAD.Calcul_Temperature_Apres_Puisage();
                lBall_Dec_PCAD.Assemblage_Ballon_Generique.Ballon_Stockage.Init_Temp_Pas_de_Temps_Suivant(); //Passage de la temperature au HdT suivant
                lBall_Dec_PCAD.Calcul_Consommation_ECS();

                m_Q_Cef_Gen.Add(E_Fonction_Generateur.ECS, lBall_Dec_PCAD.Q_Cef_Ecs);

                // Heating consumption, undersizing and the previous-hour value are processed only
                // in hours where m_Aut_Ch is set.
                if (m_Aut_Ch)
                {
                    lBall_Dec_PCAD.Calcul_Puissance_Chauffage();
                    lBall_Dec_PCAD.Calcul_Consommation_Ch();
                    m_Q_Cef_Gen.Add(E_Fonction_Generateur.Chauffage, lBall_Dec_PCAD.Q_Cef_Ch);

                    lBall_Dec_PCAD.Sous_Dimensionnement_Ch();
                    //mise à jour de  Q_rep_Ch_h_1 suite à  prise en compte du sous dimensionnement en ch
                    lBall_Dec_PCAD.Q_rep_Ch_h_1 = lBall_Dec_PCAD.Q_rep_Ch;
                }

                lBall_Dec_PCAD.Send_Pertes_Aux_Groupes();
            }
            // The solar loop's ECS consumption is added once for the whole installation, after
            // every tank's share.
            m_Q_Cef_Gen.Add(E_Fonction_Generateur.ECS, (m_Boucle_solaire as IMoteur_Service_ECS).Q_Cef_Ecs);
            Repartition_Conso();
            Send_Pertes_Solaires_Aux_Groupes();
        }

        protected override void Injecte_Data_Sortie(object sender, EventArgs e)
        {
            // The hour is read before the base writes and serves as the slot index for all arrays
            // below.
            int lh = Cadenceur.T_Simul.Valeur;
            base.Injecte_Data_Sortie(sender, e);
            // attention, celles-là sont des copies et pas des référence
            m_Q_Cef_Gen.CopyTo(m_Data_Sortie_PCAD.O_Q_Cef[lh]);
            m_Data_Sortie_PCAD.O_P_sol[lh] = m_Boucle_solaire.p_sol;
            m_Data_Sortie_PCAD.O_Isr_star[lh] = m_Boucle_solaire.Isr_star;
            m_Data_Sortie_PCAD.O_Qw_sto_unit_e[lh] = m_Q_req_Ecs_Tot;
            m_Data_Sortie_PCAD.O_Theta_aval_ch[lh] = m_Theta_aval_ch;
            m_Data_Sortie_PCAD.O_Q_req_Ch_Tot[lh] = m_Q_req_Chaud_Tot;
            m_Data_Sortie_PCAD.O_Aut_ch[lh] = m_Aut_Ch ? 1 : 0;
            // Each tank output record gets its share of solar power for the whole group, not per
            // unit. For example, ratio 0.5 and p_sol 12 store 6, whereas Run injected 2 per unit
            // for 3 units.
            foreach (COMETH_Data_Sortie_Ballon_PCAD lData_Sortie_Assemblage_Ballon_Distribution_PCAD in m_Data_Sortie_PCAD.Data_Sortie_Ballon_Distribution_PCAD_Collection)
            {
                lData_Sortie_Assemblage_Ballon_Distribution_PCAD.Data_Sortie_Assemblage_Ballon_Generique.O_P_sol[lh] = m_Rat_PCAD[lData_Sortie_Assemblage_Ballon_Distribution_PCAD.Index] * m_Boucle_solaire.p_sol;
                lData_Sortie_Assemblage_Ballon_Distribution_PCAD.O_Isr_star[lh] = m_Boucle_solaire.Isr_star;
            }
            // Records, per decentralised tank, the Id_encl_e value of its distribution collection
            // for this hour.
            foreach (COMETH_Ballon_Decentralise_PCAD lBall in m_Ballon_Decentralise_PCAD_Collection)
                lBall.m_Data_Sortie_Generateur.O_Id_encl_e[lh] = lBall.Distribution_Intergroupe_ECS_Collection.Id_encl_e;

        }

    }
}
