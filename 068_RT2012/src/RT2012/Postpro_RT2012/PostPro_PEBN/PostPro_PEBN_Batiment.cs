/*
 * Post-processes a building's electricity self-consumption and imported energy, working from its
 * zones' per-time-step results and its electricity producers. Calcul_PEBN drives the flow. It sums
 * the zones' electric consumption per time step and takes self-consumption as the lesser of total
 * production and consumption. It splits that between producers by production share and between
 * zones and postes by consumption share, then rolls it up per m² of SHONrt. It then sums exports,
 * computes the self-consumption rate and builds the imported-energy matrix that Calcul_CepNR,
 * Calcul_CepREN and SortiesPEBN2Batiment read afterwards.
 */
using COMETH.Moteur;
using COMETH.Moteur.CO2;
using RT2012.Data_RT2012.Sortie.Data_RT_Sortie_C;
using RT2012.Extensions;
using RT2012.Extensions.Interfaces_Extension.Enums;
using RT2012.Sortie.RT_Data_Sortie_C;
using RT2012.Sortie.RT_Data_Sortie_Periodique;
using System;
using System.Collections.Generic;
using System.Linq;
using COMETH;

namespace RT2012.Postpro_RT2012.PostPro_PEBN
{
    /// <summary>
    /// Le post-traitement PEBN Batiment
    /// </summary>
    internal class PostPro_PEBN_Batiment : COMETH_Objet
    {

        #region "Propriétés d'entrées"
        /// <summary>
        /// Les productions d'électricité (photovoltaïque ou éolienne)
        /// </summary>
        internal List<PostPro_ProductionElectricite> I_prodElec = new List<PostPro_ProductionElectricite>();
        #endregion "Propriétés d'entrées"

        #region "Propriétés de sorties"
        /// <summary>
        /// Le total d'électricité autoconsommé, Wh
        /// </summary>
        internal double[] O_E_ef_elec_AC { get; set; }

        /// <summary>
        /// L'énergie auto consommée mensuelle, kWhef/m²SHONrt
        /// </summary>
        internal RT_Data_Sortie_Mensuelle_Collection O_E_ef_elec_AC_mois { get; set; }

        /// <summary>
        /// L'énergie auto consommée annuel, kWhef/m²SHONrt
        /// </summary>
        internal double O_E_ef_elec_AC_annuel { get; set; }

        /// <summary>
        /// L'énergie électrique auto consommée annuel renouvelable, kWhef/m²SHONrt
        /// </summary>
        public double O_E_ef_elec_AC_Renouvelable_annuel { get; set; }

        /// <summary>
        /// La consommation électrique des zones par pas de temps, Wh
        /// </summary>
        internal double[] O_Q_elecTsus_cons { get; set; }

        /// <summary>
        /// L'énergie primaire non renouvelable annuel totale
        /// </summary>
        internal double O_Cep_nr_annuel { get; set; } = 0;

        /// <summary>
        /// L'énergie primaire renouvelable annuel totale
        /// </summary>
        internal double O_Cep_ren_annuel { get; set; } = 0;

        /// <summary>
        /// L'énergie électrique exporté, kWh/m²SHONrt
        /// </summary>
        internal double O_E_ef_exp_annuel { get; set; }

        /// <summary>
        /// L'énergie renouvelable électrique exporté, kWh/m²SHONrt
        /// </summary>
        internal double O_E_ef_exp_Energie_Renouvelable_annuel { get; set; } = 0;

        /// <summary>
        /// L'énergie non renouvelable électrique exporté, kWh/m²SHONrt
        /// </summary>
        internal double O_E_ef_exp_Energie_Non_Renouvelable_annuel { get; set; } = 0;

        /// <summary>
        /// L'énergie électrique exporté totale 1 & 2, kWh/m²SHONrt
        /// </summary>
        internal double O_Eep_elec_exp_tot_annuel_niv_1_2 { get { return O_E_ef_exp_annuel; } set { throw new Exception("Property read only"); } }

        /// <summary>
        /// L'énergie électrique exporté totale 3 & 4, kWh/m²SHONrt
        /// </summary>
        internal double O_Eep_elec_exp_tot_annuel_niv_3_4 { get; set; }

        /// <summary>
        /// La matrice Croisé du batiment Energie (Gaz/Elec) en Energie Finale
        /// </summary>
        internal COMETH_PEBN_Matrice O_Matrice_Croise_Energie_EF { get; set; }

        /// <summary>
        /// La matrice Croisé du batiment Energie (Gaz/Elec) en Energie Importée (pour le calcul du CEP)
        /// </summary>
        internal COMETH_PEBN_Matrice O_Matrice_Croise_Energie_Imp { get; set; }


        /// <summary>
        /// La matrice Croisé du batiment Energie (Gaz/Elec) en CO2
        /// </summary>
        internal COMETH_PEBN_Matrice O_MatriceCroiseCo2 { get; set; }

        /// <summary>
        /// Les post-traitements PEBN des zones
        /// </summary>
        internal List<PostPro_PEBN_Zone> I_PostPro_PEBN_Zone_Collection = new List<PostPro_PEBN_Zone>();


        /// <summary>
        /// le taux d'auto cons_. rapport de l'Eauto consommée par Epv
        /// </summary>
        internal double O_TAC_elec_annuel { get; set; }

        /// <summary>
        /// Building SHONrt, the divisor for every building-level per-m² figure; it must be set
        /// before Calcul_PEBN, because at 0 the double divisions in set_AC_Mois_Annuel give
        /// infinities or NaN instead of throwing.
        /// </summary>
        internal double I_ShonRT = 0;

        #endregion "Propriétés de sorties"

        #region "Constructeurs"
        /// <summary>
        /// Creates the monthly collection and the three building matrices once. The matrices are
        /// only summed into later, so Calcul_Matrice_Importee must run once per instance to avoid
        /// counting the zones twice.
        /// </summary>
        public PostPro_PEBN_Batiment()
        {
            O_E_ef_elec_AC_mois = new RT_Data_Sortie_Mensuelle_Collection();
            O_Matrice_Croise_Energie_EF = new COMETH_PEBN_Matrice();
            O_Matrice_Croise_Energie_Imp = new COMETH_PEBN_Matrice();
            O_MatriceCroiseCo2 = new COMETH_PEBN_Matrice();
            O_TAC_elec_annuel = 0;
        }
        #endregion "Constructeurs"

        #region "Methodes Publiques"


        /// <summary>
        /// Calcul Auto-consommation
        /// </summary>
        public void Calcul_PEBN()
        {
            // Each producer is initialised with the building SHONrt before any of its per-step or
            // annual values are read below.
            I_prodElec.ForEach(e => e.init(I_ShonRT));


            // A new array of zeros for each run, so the += below accumulates only this run's
            // consumption.
            O_Q_elecTsus_cons = new double[Cadenceur.Duree_Simul.Valeur];
            for (int i = 0; i < Cadenceur.Duree_Simul.Valeur; i++)
            {
                I_PostPro_PEBN_Zone_Collection.ForEach(z =>
                {
                    // Adds every poste column of the zone's per-step electric consumption; e.g.
                    // zone A with 100, 50, 0 Wh and zone B with 20, 30, 10 Wh at step i give 210
                    // Wh.
                    for (int poste = 0; poste < z.I_EF_Poste_Elec.GetLength(1); poste++)
                        O_Q_elecTsus_cons[i] += z.I_EF_Poste_Elec[i, poste];
                }
                    );
            }
            // Needs O_Q_elecTsus_cons complete, since self-consumption at each step is capped by
            // it.
            Calcul_AC();
            // Renewable self-consumption is the sum of what each producer reports after Calcul_AC
            // has given it its share.
            O_E_ef_elec_AC_Renouvelable_annuel = I_prodElec.Sum(e => e.calcul_ef_elec_AC_Renouvelable_annuel());
            // Sums the values returned by CalculExport for every producer; the two sums that
            // follow read producer fields only after CalculExport has run on each of them.
            O_E_ef_exp_annuel = I_prodElec.Sum(e => e.CalculExport());
            O_E_ef_exp_Energie_Renouvelable_annuel = I_prodElec.Sum(e => e.O_E_ef_exp_Energie_Renouvelable_annuel);
            O_E_ef_exp_Energie_Non_Renouvelable_annuel = I_prodElec.Sum(e => e.O_E_ef_exp_Energie_Non_Renouvelable_annuel);
            // The first 10 kWh/m² of renewable export are weighted by the electricity
            // primary-energy coefficient, and anything above 10 counts as is; e.g. 14 gives 10 ×
            // coefficient + 4, while 6 gives 6 × coefficient + 0.
            O_Eep_elec_exp_tot_annuel_niv_3_4 = Math.Min(O_E_ef_exp_Energie_Renouvelable_annuel, 10) * COMETH_PEBN_Matrice.getCoefEnergiePrimaire(E_PEBN_EnergieCO2.Electricite) + Math.Max(O_E_ef_exp_Energie_Renouvelable_annuel - 10, 0);

            // Runs after Calcul_AC because the rate reads each producer's annual self-consumption
            // set in set_AC_Mois_Annuel.
            CalculTAC();
            // Each producer's final combination runs after the global and per-producer rates are
            // known.
            I_prodElec.ForEach(e => e.calcul_Comb_Final(I_ShonRT));
            // Runs last; it depends on the zones' energy matrices and on the generator producers
            // already processed above.
            Calcul_Matrice_Importee();
        }

        /// <summary>
        /// Self-consumption rate in percent: the producers' summed annual self-consumption over
        /// their summed annual production, e.g. 8 over 20 gives 40. With no production the rate
        /// stays 0 instead of dividing by zero. Per-producer rates are computed first and the
        /// global one after.
        /// </summary>
        private void CalculTAC()
        {
            I_prodElec.ForEach(e => e.CalculTacElec());
            double DemoninateurTAC = I_prodElec.Sum(e => e.O_Prod_elec_annuel);
            O_TAC_elec_annuel = DemoninateurTAC > 0 ? 100 * (I_prodElec.Sum(e => e.O_E_ef_elec_AC_annuel) / DemoninateurTAC) : 0;
            I_prodElec.ForEach(e => e.calcul_TAC_Global());
        }

        /// <summary>
        /// Calcul de l'auto-consommation du batiment
        /// </summary>
        private void Calcul_AC()
        {
            // Self-consumption at each step is the lesser of total production and total
            // consumption; e.g. 500 Wh produced against 300 Wh consumed gives 300, and 200 against
            // 300 gives 200.
            O_E_ef_elec_AC = new double[Cadenceur.Duree_Simul.Valeur];
            for (int i = 0; i < Cadenceur.Duree_Simul.Valeur; i++)
                O_E_ef_elec_AC[i] = Math.Min(I_prodElec.Sum(e => e.I_Prod_elec[i]), O_Q_elecTsus_cons[i]);

            for (int i = 0; i < Cadenceur.Duree_Simul.Valeur; i++)
            {
                // Splits the step's self-consumption between producers in proportion to their
                // production; e.g. producers at 300 and 200 Wh with 400 Wh self-consumed get 240
                // and 160. The shares add back up to the building value. When nothing is produced,
                // the producers' entries for that step are left as they were.
                var denom = I_prodElec.Sum(e => e.I_Prod_elec[i]);
                if (denom > 0)
                    I_prodElec.ForEach(e => e.O_E_ef_elec_AC[i] = (e.I_Prod_elec[i] / denom) * O_E_ef_elec_AC[i]);
            }

            // Must follow the building array fill, since the per-poste split reads O_E_ef_elec_AC.
            Calcul_RepartitionACparPoste();

            set_AC_Mois_Annuel(Cadenceur.Duree_Simul.Valeur);
        }

        /// <summary>
        /// Méthode donnant les sorties mensuelles et annuelles à partir des sorties De l'AC
        /// </summary>
        /// <param name="I_Duree_Simul"></param>
        private void set_AC_Mois_Annuel(int I_Duree_Simul)
        {
            // Toutes les energies et productions rapporté à SHONrt pour la sotie 
            double lWh_To_kWh_By_Shon = 1000 * I_ShonRT;

            // Calcul mensuel des sorties
            for (int i = 0; i < I_Duree_Simul; i++)
            {
                // The calendar column holds months from 1, so month 1 maps to slot 0 of the
                // monthly collections.
                int lMois = Cadenceur.Data_Cadenceur[i, (int)E_Colonnes_Std.y_m] - 1;
                // Wh are turned into kWh per m² of building SHONrt; e.g. 5000 Wh with a SHONrt of
                // 100 adds 5000 / 100000 = 0.05.
                O_E_ef_elec_AC_mois[lMois].Valeur += O_E_ef_elec_AC[i] / lWh_To_kWh_By_Shon;
                // Every producer adds its own share of the self-consumption to its monthly figure.
                I_prodElec.ForEach(e => e.O_E_ef_elec_AC_mois[lMois].Valeur += e.O_E_ef_elec_AC[i] / lWh_To_kWh_By_Shon);

                I_PostPro_PEBN_Zone_Collection.ForEach(z =>
                {
                    // Zone monthly figures use the zone's own SHONrt, not the building's, and pass
                    // each step's per-poste value through setValeur for the step's month.
                    for (int poste = 0; poste < Enum.GetValues(typeof(RT_TypesPosteConsommation)).Length; poste++)
                        z.O_E_ef_elec_AC_poste_mois.setValeur(lMois, poste, z.O_E_ef_elec_AC_poste[i, poste] / 1000 / z.I_ShonRT);
                }
                    );
            }

            // Cacul annuel des sorties
            O_E_ef_elec_AC_annuel = O_E_ef_elec_AC.Sum() / lWh_To_kWh_By_Shon;
            // The producers' annual self-consumption uses their own proportional share, like
            // their monthly figures above.
            I_prodElec.ForEach(e => e.O_E_ef_elec_AC_annuel = e.O_E_ef_elec_AC.Sum() / lWh_To_kWh_By_Shon);
        }

        /// <summary>
        /// Spreads each step's building self-consumption over every zone and poste in proportion to
        /// its share of the total electric consumption of all zones. It also accumulates each
        /// zone's annual per-poste figure in kWh per m² of the zone's SHONrt.
        /// </summary>
        private void Calcul_RepartitionACparPoste()
        {

            // The zone arrays are reallocated on every call, so the annual per-poste sums restart
            // from zero.
            I_PostPro_PEBN_Zone_Collection.ForEach(z =>
            {
                z.O_E_ef_elec_AC_poste = new double[Cadenceur.Duree_Simul.Valeur, Enum.GetValues(typeof(RT_TypesPosteConsommation)).Length];
                z.O_E_ef_elec_AC_poste_annuel = new double[Enum.GetValues(typeof(RT_TypesPosteConsommation)).Length];
            }
            );


            for (int i = 0; i < Cadenceur.Duree_Simul.Valeur; i++)
            {
                // Total electric consumption of all zones and postes at this step, the common
                // denominator of the shares below.
                double sommePosteZone = 0;
                for (int poste = 0; poste < Enum.GetValues(typeof(RT_TypesPosteConsommation)).Length; poste++)
                    sommePosteZone += I_PostPro_PEBN_Zone_Collection.Sum(z => z.I_EF_Poste_Elec[i, poste]);

                // When nothing is consumed at a step, the zone entries stay 0 for that step and no
                // division by zero happens.
                for (int poste = 0; poste < Enum.GetValues(typeof(RT_TypesPosteConsommation)).Length; poste++)
                    if (sommePosteZone > 0)
                        I_PostPro_PEBN_Zone_Collection.ForEach(z =>
                        {
                            // E.g. 300 Wh self-consumed, with zone A heating at 200 Wh and zone B
                            // lighting at 400 Wh (600 Wh in all), gives A heating 100 Wh and B
                            // lighting 200 Wh. Because self-consumption never exceeds consumption,
                            // no poste receives more than it consumed.
                            z.O_E_ef_elec_AC_poste[i, poste] = (O_E_ef_elec_AC[i] * z.I_EF_Poste_Elec[i, poste]) / sommePosteZone;
                            // Converted with the zone's own SHONrt, e.g. 100 Wh in a 50 m² zone
                            // adds 0.002 kWh/m².
                            z.O_E_ef_elec_AC_poste_annuel[poste] += z.O_E_ef_elec_AC_poste[i, poste] / 1000 / z.I_ShonRT;
                        }
                        );
            }
        }

        /// <summary>
        /// Calcul de la matrice croisée Energie importée
        /// </summary>
        internal void Calcul_Matrice_Importee()
        {
            // Combines every zone's final-energy matrix with that zone's SHONrt, then divides by
            // the building SHONrt, giving the building matrix on a building-area basis.
            I_PostPro_PEBN_Zone_Collection.ForEach(z => O_Matrice_Croise_Energie_EF.sommeAvecMatriceParShonRT(z.I_Matrice_Croise_Energie_EF, z.I_ShonRT));
            O_Matrice_Croise_Energie_EF.DiviseParShonRT(I_ShonRT);
            // Each zone's imported matrix starts from its own final-energy matrix. Each worker
            // touches only its own zone, so the zones run in parallel.
            I_PostPro_PEBN_Zone_Collection.AsParallel().ForAll(z =>
            {
                z.O_Matrice_Croise_Energie_Imp.sommeAvecMatrice(z.I_Matrice_Croise_Energie_EF);
            }
            );
            // The per-zone adjustment runs only after every zone's imported matrix has been seeded
            // by the loop above.
            I_PostPro_PEBN_Zone_Collection.AsParallel().ForAll(z => z.Importe_RetancheAutoTelbeVan());

            // Calcul de l'importation électrique des zones pour les generateurs electriques
            I_prodElec.Where(p => p.I_isGenerateur).Cast<PostPro_ProductionElectriciteGenerateur>().ToList().ForEach(ge =>
                    ge.calcul_Deduction_productions_electricite_générateur(O_Matrice_Croise_Energie_EF, I_PostPro_PEBN_Zone_Collection, I_ShonRT));

            // The building imported matrix is built after the generator step, so it reflects the
            // zone matrices as they stand after that step. It is then put on the building-area
            // basis the same way as the final-energy matrix.
            I_PostPro_PEBN_Zone_Collection.ForEach(z => O_Matrice_Croise_Energie_Imp.sommeAvecMatriceParShonRT(z.O_Matrice_Croise_Energie_Imp, z.I_ShonRT));
            O_Matrice_Croise_Energie_Imp.DiviseParShonRT(I_ShonRT);
        }

        /// <summary>
        /// Calcul énergie primaire non renouvelable bat
        /// </summary>
        internal void Calcul_CepNR(double aRatENR_rdch, double aRatENR_rdfr, double aRatENR_rdecs)
        {
            // Reads the building imported matrix, so it is only meaningful after Calcul_PEBN; the
            // three ratios are passed through unchanged.
            O_Cep_nr_annuel = O_Matrice_Croise_Energie_Imp.getSommeMatriceEnEnergiePrimaireNonRenouvelables(aRatENR_rdch, aRatENR_rdfr, aRatENR_rdecs);
        }


        /// <summary>
        /// Calcul énergie primaire renouvelable bat
        /// </summary>
        internal void Calcul_CepREN(double aRatENR_rdch, double aRatENR_rdfr, double aRatENR_rdecs)
        {
            // Same precondition as Calcul_CepNR: the building imported matrix must already be
            // built by Calcul_PEBN.
            O_Cep_ren_annuel = O_Matrice_Croise_Energie_Imp.getSommeMatriceEnEnergiePrimaireRenouvelables(aRatENR_rdch, aRatENR_rdfr, aRatENR_rdecs);
        }

        #endregion "Methodes Publiques"

        #region "Methodes Privees"
        #endregion "Methodes Privees"

        #region "Methodes de sorties"

        /// <summary>
        /// Copies the building results into the output object, and links each output zone to its
        /// zone's matrices. Calcul_PEBN and the Cep calculations must have run first, since this
        /// only reads stored values.
        /// </summary>
        internal void SortiesPEBN2Batiment(RT_Data_Sortie_Batiment_C aRT_Data_Sortie_Batiment_C)
        {
            aRT_Data_Sortie_Batiment_C.O_Cep_nr_annuel = O_Cep_nr_annuel;
            aRT_Data_Sortie_Batiment_C.O_Cep_ren_annuel = O_Cep_ren_annuel;


            // The output export total takes the renewable part of the exported electricity.
            aRT_Data_Sortie_Batiment_C.O_Eef_elec_exp_tot_annuel = O_E_ef_exp_Energie_Renouvelable_annuel;
            aRT_Data_Sortie_Batiment_C.O_Eep_elec_exp_tot_annuel_niv_3_4 = O_Eep_elec_exp_tot_annuel_niv_3_4;

            // Renewable self-consumption is turned into primary energy with the coefficient given
            // by getCoefEPAutoconsomme.
            aRT_Data_Sortie_Batiment_C.m_Eep_ren_AC_Annuel = O_E_ef_elec_AC_Renouvelable_annuel * COMETH_PEBN_Matrice.getCoefEPAutoconsomme();

            aRT_Data_Sortie_Batiment_C.O_TAC_elec_annuel = O_TAC_elec_annuel;

            // Only the first producer flagged as generator is used; the "as" cast yields null if
            // it is not a PostPro_ProductionElectriciteGenerateur, and then the generator outputs
            // below are skipped.
            PostPro_ProductionElectriciteGenerateur ProdGenerateur = I_prodElec.FirstOrDefault(p => p.I_isGenerateur == true) as PostPro_ProductionElectriciteGenerateur;

            // Si il y a un générateur thermodynamique on stockera la prod électrique du générateur
            if (ProdGenerateur != null)
            {
                aRT_Data_Sortie_Batiment_C.O_E_ef_prelec_Ch_annuel = ProdGenerateur.O_Prod_elec_ch_annuel;
                aRT_Data_Sortie_Batiment_C.O_E_ef_prelec_Ch_mois = ProdGenerateur.O_Prod_elec_ch_mois;
                aRT_Data_Sortie_Batiment_C.O_E_ef_prelec_ECS_annuel = ProdGenerateur.O_Prod_elec_ecs_annuel;
                aRT_Data_Sortie_Batiment_C.O_E_ef_prelec_ECS_mois = ProdGenerateur.O_Prod_elec_ecs_mois;
            }

            #region Energie_Importe_Gaz

            // Each imported-energy output is one cell of the building imported matrix, chosen by
            // poste and energy type, in the same per-m² basis as that matrix.
            aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ch_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Chauffage, E_PEBN_EnergieCO2.Gaz);
            aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_ecs_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.ECS, E_PEBN_EnergieCO2.Gaz);
            aRT_Data_Sortie_Batiment_C.O_Cef_gaz_imp_fr_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Refroidissement, E_PEBN_EnergieCO2.Gaz);
            #endregion "Energie_Importe_Gaz"

            #region "Energie_Importe_Fioul"
            aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ch_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Chauffage, E_PEBN_EnergieCO2.Fioul);
            #endregion "Energie_Importe_Fioul"

            #region "Energie_Importe_Charbon"
            aRT_Data_Sortie_Batiment_C.O_Cef_charbon_imp_ch_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Chauffage, E_PEBN_EnergieCO2.Charbon);
            #endregion "Energie_Importe_Charbon"                                                                                                                                

            #region "Energie_Importe_Boisgran"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisgran_imp_ch_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Chauffage, E_PEBN_EnergieCO2.Bois_granules);
            #endregion "Energie_Importe_Boisgran"

            #region "Energie_Importe_Boisbuch"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisbuch_imp_ch_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Chauffage, E_PEBN_EnergieCO2.Bois_buches);
            #endregion "Energie_Importe_Boisbuch"

            #region "Energie_Importe_Boisplaq"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisplaq_imp_ch_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Chauffage, E_PEBN_EnergieCO2.Bois_plaquettes);
            #endregion "Energie_Importe_Boisplaq"

            #region "Energie_Importe_Boisgranpoel"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisgranpoel_imp_ch_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Chauffage, E_PEBN_EnergieCO2.Bois_granules_poel);
            #endregion "Energie_Importe_Boisgranpoel"

            #region "Energie_Importe_Boisbuchpoel"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisbuchpoel_imp_ch_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Chauffage, E_PEBN_EnergieCO2.Bois_buches_poel);
            #endregion "Energie_Importe_Boisbuchpoel"

            #region "Energie_Importe_Boisplaqpoel"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisplaqpoel_imp_ch_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Chauffage, E_PEBN_EnergieCO2.Bois_plaquettes_poel);
            #endregion "Energie_Importe_Boisplaqpoel"

            #region "Energie_Importe_reseau_chaleur"
            aRT_Data_Sortie_Batiment_C.O_Cef_reseau_chaleur_imp_ch_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Chauffage, E_PEBN_EnergieCO2.Reseau_de_chaleur);
            #endregion "Energie_Importe_reseau_chaleur"


            #region "Energie_Importe_Fioul_FR"
            aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_fr_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Refroidissement, E_PEBN_EnergieCO2.Fioul);
            #endregion "Energie_Importe_Fioul_FR"

            #region "Energie_Importe_Charbon_FR"
            aRT_Data_Sortie_Batiment_C.O_Cef_charbon_imp_fr_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Refroidissement, E_PEBN_EnergieCO2.Charbon);
            #endregion "Energie_Importe_Charbon_FR"

            #region "Energie_Importe_Boisgran_FR"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisgran_imp_fr_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Refroidissement, E_PEBN_EnergieCO2.Bois_granules);
            #endregion "Energie_Importe_Boisgran_FR"

            #region "Energie_Importe_Boisbuch_FR"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisbuch_imp_fr_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Refroidissement, E_PEBN_EnergieCO2.Bois_buches);
            #endregion "Energie_Importe_Boisbuch_FR"

            #region "Energie_Importe_Boisplaq_FR"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisplaq_imp_fr_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Refroidissement, E_PEBN_EnergieCO2.Bois_plaquettes);
            #endregion "Energie_Importe_Boisplaq_FR"

            #region "Energie_Importe_Boisgranpoel_FR"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisgranpoel_imp_fr_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Refroidissement, E_PEBN_EnergieCO2.Bois_granules_poel);
            #endregion "Energie_Importe_Boisgranpoel_FR"

            #region "Energie_Importe_Boisbuchpoel_FR"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisbuchpoel_imp_fr_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Refroidissement, E_PEBN_EnergieCO2.Bois_buches_poel);
            #endregion "Energie_Importe_Boisbuchpoel_FR"

            #region "Energie_Importe_Boisplaqpoel_FR"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisplaqpoel_imp_fr_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Refroidissement, E_PEBN_EnergieCO2.Bois_plaquettes_poel);
            #endregion "Energie_Importe_Boisplaqpoel_FR"

            #region "Energie_Importe_reseau_chaleur_FR"
            aRT_Data_Sortie_Batiment_C.O_Cef_reseau_chaleur_imp_fr_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Refroidissement, E_PEBN_EnergieCO2.Reseau_de_chaleur);
            #endregion "Energie_Importe_reseau_chaleur_FR"

            #region "Energie_Importe_Fioul_ECS"
            aRT_Data_Sortie_Batiment_C.O_Cef_fioul_imp_ecs_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.ECS, E_PEBN_EnergieCO2.Fioul);
            #endregion "Energie_Importe_Fioul_ECS"

            #region "Energie_Importe_Charbon_ECS"
            aRT_Data_Sortie_Batiment_C.O_Cef_charbon_imp_ecs_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.ECS, E_PEBN_EnergieCO2.Charbon);
            #endregion "Energie_Importe_Charbon_ECS"

            #region "Energie_Importe_Boisgran_ECS"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisgran_imp_ecs_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.ECS, E_PEBN_EnergieCO2.Bois_granules);
            #endregion "Energie_Importe_Boisgran_ECS"

            #region "Energie_Importe_Boisbuch_ECS"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisbuch_imp_ecs_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.ECS, E_PEBN_EnergieCO2.Bois_buches);
            #endregion "Energie_Importe_Boisbuch_ECS"


            #region "Energie_Importe_Boisplaq_ECS"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisplaq_imp_ecs_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.ECS, E_PEBN_EnergieCO2.Bois_plaquettes);
            #endregion "Energie_Importe_Boisplaq_ECS"

            #region "Energie_Importe_Boisgranpoel_ECS"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisgranpoel_imp_ecs_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.ECS, E_PEBN_EnergieCO2.Bois_granules_poel);
            #endregion "Energie_Importe_Boisgranpoel_ECS"

            #region "Energie_Importe_Boisbuchpoel_ECS"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisbuchpoel_imp_ecs_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.ECS, E_PEBN_EnergieCO2.Bois_buches_poel);
            #endregion "Energie_Importe_Boisbuchpoel_ECS"

            #region "Energie_Importe_Boisplaqpoel_ECS"
            aRT_Data_Sortie_Batiment_C.O_Cef_boisplaqpoel_imp_ecs_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.ECS, E_PEBN_EnergieCO2.Bois_plaquettes_poel);
            #endregion "Energie_Importe_Boisplaqpoel_ECS"

            #region "Energie_Importe_reseau_chaleur_ECS"
            aRT_Data_Sortie_Batiment_C.O_Cef_reseau_chaleur_imp_ecs_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.ECS, E_PEBN_EnergieCO2.Reseau_de_chaleur);
            #endregion "Energie_Importe_reseau_chaleur_ECS"

            #region "Energie_Importe_Elec"
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ch_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Chauffage, E_PEBN_EnergieCO2.Electricite);
            #endregion "Energie_Importe_Elec"

            #region "Energie_Importe_Elec_FR"
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_fr_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Refroidissement, E_PEBN_EnergieCO2.Electricite);
            #endregion "Energie_Importe_Elec_FR"

            #region "Energie_Importe_Elec_ECS"
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecs_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.ECS, E_PEBN_EnergieCO2.Electricite);
            #endregion "Energie_Importe_Elec_ECS"

            #region "Energie_Importe_Elec_ECL"
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_ecl_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.Eclairage, E_PEBN_EnergieCO2.Electricite);
            #endregion "Energie_Importe_Elec_ECL"

            #region "Energie_Importe_Elec_AUX_S"
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxs_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.AuxVentilation, E_PEBN_EnergieCO2.Electricite);
            #endregion "Energie_Importe_Elec_AUX_S"

            #region "Energie_Importe_Elec_AUX_V"
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_auxv_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.AuxDistribution, E_PEBN_EnergieCO2.Electricite);
            #endregion "Energie_Importe_Elec_AUX_V"

            #region "Energie_Importe_Elec_AUE"
            aRT_Data_Sortie_Batiment_C.O_Cef_elec_imp_AUE_annuel = O_Matrice_Croise_Energie_Imp.getMatrice(RT_TypesPosteConsommation.AuxDistribution, E_PEBN_EnergieCO2.Electricite);
            #endregion "Energie_Importe_Elec_AUE"

            aRT_Data_Sortie_Batiment_C.Data_Sortie_Zone_C_Collection.ForEach(zRT =>
            {
                // First throws if no post-processing zone carries the output zone's index, so
                // every output zone needs a matching PostPro_PEBN_Zone.
                PostPro_PEBN_Zone zone = I_PostPro_PEBN_Zone_Collection.First(z => z.index == zRT.Index);
                zRT.Matrice_Croise_Energie_Imp = zone.O_Matrice_Croise_Energie_Imp;
                zRT.Matrice_Croise_EmissionCO2 = zone.O_MatriceCroiseCo2;
            }
                );

            //Fill Prod details
            I_prodElec.AsParallel().ForAll(p =>
            {

                // Entries are added from parallel workers, so their order in the collection does
                // not follow the order of I_prodElec.
                aRT_Data_Sortie_Batiment_C.Data_Sortie_Prod_Elec_C_Collection.Add(
                    new RT_Data_Sortie_Prod_Elec_C
                    {
                        Type = p.I_TypeProductionElectrique.ToString(),
                        O_Eef_elec_AC_annuel = p.O_E_ef_elec_AC_annuel,
                        O_Eef_elec_exp_annuel = p.O_E_ef_exp_annuel,
                        O_TAC_elec_annuel = p.O_TAC_elec_annuel,
                        O_TAC_Global_annuel = p.I_isGenerateur ? (p as PostPro_ProductionElectriciteGenerateur).O_TAC_Global_annuel : 0
                    }
                    );

            });
        }

        #endregion "Methodes de sorties"
    }
}
