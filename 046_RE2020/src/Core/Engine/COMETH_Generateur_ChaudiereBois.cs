/*
 * Models a combustion generator for a wood fuel type that serves both heating (Ch) and hot-water
 * (Ecs) requests. Run_Ch and Run_Ecs follow the same steps: they reset the base class's working
 * variables, then run the shared base steps in order (common pre-calculations from the downstream
 * temperature, the heating- or ECS-specific step, common post-calculations, final output data).
 * They then build a consumption record from m_Q_cons plus gk and store it, with the supplied
 * energy, in the shared output-data object at the current simulation step. The protected overrides
 * supply this generator's own standby losses, maximum power and part-load efficiency.
 */
using System;
using System.Linq;

namespace RE2020.Core.Engine
{
    class COMETH_Generateur_ChaudiereBois : COMETH_Generateur_Combustion, IMoteur_Service_Chauffage, IMoteur_Service_ECS
    {
        /// <summary>
        /// Accesseur du type de combustible utilisé
        /// </summary>
        public RT_TypesCombustiblesBois TypeCombustibleBois { get; set; }

        /// <summary>
        /// Copies only the seasonal ECS identifier from the input data; the wood fuel type is read
        /// separately in the constructor.
        /// </summary>
        private void Copy(COMETH_Data_Generateur_ChaudiereBois aGenerateur_Combustion)
        {
            Id_Saisonnier_ECS = aGenerateur_Combustion.Id_Saisonnier_ECS;
        }

        /// <summary>
        /// Declared with new, so it hides the inherited member of the same name. Code that reaches
        /// this object through the base type still reads the inherited value, not this one.
        /// </summary>
        public new E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        public double Pn_Gen_Ch => m_Pn_Gen;
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }

        public double Pn_Gen_Ecs => m_Pn_Gen;
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }

        public COMETH_Generateur_ChaudiereBois(COMETH_Data_Generateur_ChaudiereBois aGenerateur_Combustion, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int Id_raccord_gnr) :
            base(aGenerateur_Combustion,  aData_Sortie_Generateur, aPos_Gen, Id_raccord_gnr)
        {
            Copy(aGenerateur_Combustion);

            TypeCombustibleBois = aGenerateur_Combustion.TypeCombustibleBois;
            // Passes the fuel type on to the output-data object, which is shared with the caller,
            // so the outputs carry it too.
            m_Data_Sortie_Generateur.TypeCombustibleBois = TypeCombustibleBois;

            // These objects are recreated at each step. Run_Ch assigns the fuel entry
            // and adds gk to the Electricite entry of the fresh object.
            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Ecs = new RT_Consommations_Energies();
        }

        // indice de charge du générateur, défini pour les puissances chauffage et ECS de façon indépendante
        public int IdGnr_ecs_saisonnier { get; set; }

        /// <summary>
        /// Returns the energy supplied for this heating request. m_Q_cons, gk and m_Q_fou are read
        /// only after all four base steps have run.
        /// </summary>
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Init_Variables();

            Pre_Calculs_Communs_Tous_Postes(aTheta_aval);
            Calcul_Differencies_Par_Poste_Chauffage(aQreq, aRat_puiDispo);
            Post_Calculs_Communs_Tous_Postes(aQreq);
            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Ch = new RT_Consommations_Energies();
            Q_Cef_Ch[Id_En_Gen] = m_Q_cons;
            // Uses += so that, when Id_En_Gen is itself Electricite, gk adds to the fuel
            // consumption instead of replacing it.
            Q_Cef_Ch[E_Id_En_Gen.Electricite] += gk;
            // The current simulation step is the index into the per-step output arrays.
            int i = Cadenceur.T_Simul.Valeur;

            m_Data_Sortie_Generateur.O_Q_Cef[i].Add(E_Fonction_Generateur.Chauffage, Q_Cef_Ch);
            // Accumulated with +=, so several calls within the same step add up in the output.
            m_Data_Sortie_Generateur.O_Q_fou_Ch[i] += m_Q_fou;

            return m_Q_fou;
        }

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Init_Variables();

            Pre_Calculs_Communs_Tous_Postes(aTheta_aval);
            Calcul_Differencies_Par_Poste_ECS(aQreq, aRat_puiDispo);
            Post_Calculs_Communs_Tous_Postes(aQreq);
            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Ecs = new RT_Consommations_Energies();
            Q_Cef_Ecs[Id_En_Gen] = m_Q_cons;
            Q_Cef_Ecs[E_Id_En_Gen.Electricite] += gk;
            int i = Cadenceur.T_Simul.Valeur;

            m_Data_Sortie_Generateur.O_Q_Cef[i].Add(E_Fonction_Generateur.ECS, Q_Cef_Ecs);
            m_Data_Sortie_Generateur.O_Q_fou_Ecs[i] += m_Q_fou;
            return m_Q_fou;
        }

        protected override void PertesChargeNulle()
        {
            // The zero-load loss is taken directly as the 30 K value, with no correction for the
            // gap between the downstream and ambient temperatures.
            m_Qp0 = m_Qpo30;
        }
        protected override void PuissanceMaximale_Chauffage(double aRat_puiDispo)
        {
            // Example: an available-power ratio of 0.5 with m_Pn_Gen = 20 gives m_Pmax = 10.
            m_Pmax = aRat_puiDispo * m_Pn_Gen;
        }
        protected override void EnergieFournie_Chauffage()
        {
            // Caps the supplied energy at m_Pmax. Example: a request of 12 with m_Pmax = 10 gives
            // m_Qfouact = 10 and m_Taux_Charge = 1.0. If m_Pmax is zero, the load-rate division
            // yields NaN or infinity.
            m_Qfouact = Math.Min(m_Qreqact, m_Pmax);
            m_Taux_Charge = m_Qfouact / m_Pmax;
        }

        /// <summary>
        /// Picks the operating mode by comparing the request, scaled by the available-power ratio,
        /// with m_Pint. Below m_Pint the intermittent formula applies; at or above it, efficiency
        /// is interpolated linearly from m_Rpint at ratio×m_Pint to m_Rpn at m_Pmax. Example: ratio
        /// 1, m_Pint 3, m_Pmax 10, m_Qfouact 6.5, m_Rpint 90, m_Rpn 86 gives 90 − (−3.5)×(4/−7) =
        /// 88. A negative ratio matches neither branch and leaves m_ETAeff_pc unchanged. The last
        /// line recomputes m_Qpx from the efficiency in every case.
        /// </summary>
        protected override void PertesEtRendementReel_Chauffage(double aRat_puiDispo)
        {
            // calcul du rapport de charge
            double Rat_char = m_Qreqact / (aRat_puiDispo);

            // calcul générateur en mode intermittent
            if ((Rat_char >= 0) & (Rat_char < m_Pint))
            {
                // calcul du rendement minini
                m_Qpmini = (100.0 - m_Rpint / m_PCSI) * (m_Pint * m_PCSI / m_Rpint);
                // valeur de F(x)
                m_Fx = m_Qreqact / (aRat_puiDispo * m_Pint);
                // pertes à l'arret
                m_Qparret = (1 - m_Fx) * m_Qp0;
                // pertes moyennes totales
                m_Qpx = aRat_puiDispo * (m_Fx * m_Qpmini + m_Qparret);
                // rendement effectif
                m_ETAeff_pc = (m_Qreqact / (m_Qreqact + m_Qpx)) * m_PCSI * 100.0;
            }
            // calcul générateur en mode continu
            else if  (m_Pint <= Rat_char)
            {
                // rendement effectif
                m_ETAeff_pc = m_Rpint - (aRat_puiDispo * m_Pint - m_Qfouact) * ((m_Rpint - m_Rpn) / ( aRat_puiDispo * m_Pint - m_Pmax));
            }
            // calcul des pertes totales
            m_Qpx = (100.0 - m_ETAeff_pc / m_PCSI) * m_Qfouact * m_PCSI / m_ETAeff_pc;
        }

        protected override void RendementEnCharge_Chauffage()
        {
            // pas de prise en compte de la température
        }

        protected override void RendementEnCharge_ECS()
        {
            // correction $R_{p,n,\theta} = R_{p,n}$ (6.10.4.2.27)
            m_ETAeff_pc = m_Rpn;
            // $P_{max} = P_{n,gen}$ (6.10.4.2.47-48)
            m_Pmax = m_Pn_Gen;
        }
    }
}
