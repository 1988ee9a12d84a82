// Brought from 046_RE2020 (Core/Engine/COMETH_Assemblage_Ballon.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using COMETH.Moteur.Gen.Generateur;
using COMETH.Moteur.Sto.Eau_Chaude;
using COMETH.Data.Sortie.Gen.Data_Generateur;
using RT2012.Extensions.Production_Stockage;

namespace COMETH
{
    /// <summary>
    /// Base class for tank assemblies. Each instance subscribes to the simulator's hour events: it
    /// resets its state at the start of each hour, and at the end of each hour it optionally counts
    /// hours below the set point and broadcasts the principal tank's zone-3 temperature.
    /// </summary>
    public abstract class COMETH_Assemblage_Ballon : COMETH_Generateur
    {
        /// <summary>
        /// Generic tank-assembly engine. A derived constructor must assign it before IdEcs_Seul or
        /// the hour-end handler use it.
        /// </summary>
        protected COMETH_Assemblage_Ballon_Generique m_Assemblage_Ballon_Generique;

        public event Broadcast_ThetaEC_Handler Broadcast_ThetaEC;
        /// <summary>
        /// When this is 1, the hour-end handler also counts consecutive hours with the stored
        /// temperature below the set point.
        /// </summary>
        private int m_Id_encl_e;

        /// <summary>Constructeur</summary>  
        protected COMETH_Assemblage_Ballon(COMETH_Data_Assemblage_Ballon aAssemblage_Ballon, COMETH_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aIdraccord_Gnr)
            : base(aAssemblage_Ballon, aData_Sortie_Generateur, aPos_Gen, aIdraccord_Gnr)
        {
            
            // The handlers are registered per instance on the shared Cadenceur events, so each
            // assembly runs its own start-of-hour and end-of-hour work.
            Cadenceur.OnNewHour += this.COMETH_Assemblage_Ballon_OnNewHour;
            Cadenceur.OnEndHour += this.COMETH_Assemblage_Ballon_OnEndHour;


        }

        /// <summary>
        /// Clears per-hour state.
        /// </summary>
        public virtual void COMETH_Assemblage_Ballon_OnNewHour(object sender, EventArgs e)
        {
            Init_Variables();
            // RE2020-only part left out: hourly reset of RE2020's internal/external DHW exchangers, which 068's generic tank assembly does not hold.
        }

       
        public COMETH_Assemblage_Ballon_Generique Assemblage_Ballon_Generique
        {
            get
            {
                return m_Assemblage_Ballon_Generique;
            }

            set
            {
                m_Assemblage_Ballon_Generique = value;
            }
        }
        public int Id_encl_e
        {
            get
            {
                return m_Id_encl_e;
            }

            set
            {
                m_Id_encl_e = value;
            }
        }
        /// <summary>
        /// The value is propagated to the generic assembly and to every tank generator that
        /// implements IMoteur_Service_ECS. The foreach casts each element to
        /// IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon, and that cast throws for any other
        /// element type.
        /// </summary>
        public override int IdEcs_Seul
        {
            set
            {
                m_IdEcs_Seul = value;
                m_Assemblage_Ballon_Generique.IdEcs_Seul = value;
                foreach (IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon lGen in m_Assemblage_Ballon_Generique.Generateur_Ballon)
                {
                    if (lGen.Generateur_Pour_Stockage is IMoteur_Service_ECS)
                    {
                        (lGen.Generateur_Pour_Stockage as IMoteur_Service_ECS).IdEcs_Seul = value;
                    }
                }
            }
        }

        public virtual void COMETH_Assemblage_Ballon_OnEndHour(object sender, EventArgs e)
        {
            if (m_Id_encl_e == 1)
            {
                Calcul_Nbh_temp_sto_insuff();
            }
            // The last tank in the list is treated as the principal tank, and its fourth
            // temperature zone (index 3) is broadcast.
            int lPosPrincipal = Assemblage_Ballon_Generique.Ballon_Stockage.Count - 1;
            double lTheta_sto_E = Assemblage_Ballon_Generique.Ballon_Stockage[lPosPrincipal].Theta_bz[3];

            // Raising the event with no subscriber throws. The empty catch absorbs that, as well
            // as any exception thrown by a handler.
            try
            {
                Broadcast_ThetaEC(this, lTheta_sto_E);

            }
            catch { }
        }

        /// <summary>
        /// Counts consecutive hours in which tank 0's zone-3 temperature, rounded to two decimals,
        /// stays below thermostat 1's set point. Each such hour stores the previous hour's count
        /// plus one. An hour at or above the set point leaves its entry untouched, which breaks the
        /// run.
        /// </summary>
        public virtual void Calcul_Nbh_temp_sto_insuff()
        {
            int lpos = Cadenceur.T_Simul.Valeur;

            if (Math.Round(m_Assemblage_Ballon_Generique.Ballon_Stockage[0].Theta_bz_t[3], 2) < m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].theta_c)
            {
                if (lpos == 0)
                {
                    m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[lpos] += 1;
                }
                else
                {
                    m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[lpos] = (m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[lpos - 1] + 1);
                }
            }
            // Outside sensitivity studies, a run longer than one week of hours stops the
            // simulation.
            if ((Cadenceur.IsEtudeSensibilite == false) && (m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[lpos]) > TOOL_Const.cNB_HEURE_EN_UNE_SEMAINE)
            {
                throw new SimulationException("Sur les 168 dernières heures, le ballon n'a jamais atteint sa température de consigne)");
            }
        }

        public delegate void Broadcast_ThetaEC_Handler(object sender, double e);  
    }
}
