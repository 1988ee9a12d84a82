/*
 * Abstract base for tank assemblies that run on the hourly clock Cadenceur. The constructor
 * subscribes to its new-hour and end-hour events. Each instance therefore resets its variables
 * when an hour starts. When an hour ends, if Id_encl_e is 1, it updates a count of hours with
 * insufficient storage temperature. Subclasses build m_Assemblage_Ballon_Generique, which holds
 * the tanks, thermostats and output arrays that this count reads and writes.
 */
using System;


using RT2012.Extensions;
using RT2012.Extensions.Production_Stockage;

namespace DALDENIX.Moteur.Sto.Eau_Chaude
{
    abstract class DALDENIX_Assemblage_Ballon : DALDENIX_Generateur
    {
        protected DALDENIX_Assemblage_Ballon_Generique m_Assemblage_Ballon_Generique;
        private int m_Id_encl_e;

        protected DALDENIX_Assemblage_Ballon(
            DALDENIX_Data_Assemblage_Ballon aAssemblage_Ballon, 
            DALDENIX_Data_Sortie_Generateur aData_Sortie_Generateur, int aPos_Gen, int aIdraccord_Gnr)
            : base(aAssemblage_Ballon, aData_Sortie_Generateur, aPos_Gen, aIdraccord_Gnr)
        {
             // The delegates bind to virtual methods, so a subclass override of either handler is
             // the one that runs on each clock event.
             Cadenceur.OnNewHour += new EventHandler(DALDENIX_Assemblage_Ballon_OnNewHour);
             Cadenceur.OnEndHour += new EventHandler(DALDENIX_Assemblage_Ballon_OnEndHour);
        }

        public virtual void DALDENIX_Assemblage_Ballon_OnNewHour(Object sender, EventArgs e)
        {
            Init_Variables();
        }

        public virtual void DALDENIX_Assemblage_Ballon_OnEndHour(Object sender, EventArgs e)
        {
            // The insufficient-temperature count runs only when Id_encl_e is exactly 1; any other
            // value skips it for that hour.
            if (m_Id_encl_e == 1)
                Calcul_Nbh_temp_sto_insuff();
        }

        public DALDENIX_Assemblage_Ballon_Generique Assemblage_Ballon_Generique
        {
            get { return m_Assemblage_Ballon_Generique; }
            set { m_Assemblage_Ballon_Generique = value; }
        }

        public int Id_encl_e
        {
            get { return m_Id_encl_e; }
            set { m_Id_encl_e = value; }
        }

        public override int IdEcs_Seul
        {
            set
            {
                m_IdEcs_Seul = value;
                // m_Assemblage_Ballon_Generique is dereferenced directly, so a subclass must
                // assign it before this setter is used. The value is then copied to every attached
                // generator that implements IMoteur_Service_ECS; other generators are left
                // untouched.
                m_Assemblage_Ballon_Generique.IdEcs_Seul = value;
                foreach(IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon item in m_Assemblage_Ballon_Generique.Generateur_Ballon)
                {
                    if(item.Generateur_Pour_Stockage is IMoteur_Service_ECS)
                        ((item.Generateur_Pour_Stockage) as IMoteur_Service_ECS).IdEcs_Seul = value;
                }
            }
        }

        public virtual void Calcul_Nbh_temp_sto_insuff()
        {
            int T_Simul = Cadenceur.T_Simul.Valeur;

            // Compares zone index 3 of the first tank, rounded to two decimals, with the set point
            // of the second thermostat. For example, 54.996 rounds to 55.00 and does not count
            // against a set point of 55.
            if (Math.Round(m_Assemblage_Ballon_Generique.Ballon_Stockage[0].Theta_bz_t[3], 2) < m_Assemblage_Ballon_Generique.Gestion_Regulation_Thermostat_Ballon[1].theta_c)
            {
                if (T_Simul == 0)
                {
                    m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[T_Simul]++;
                }
                else
                    m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[T_Simul]
                        = m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[T_Simul - 1] + 1;
            }
            if (!Cadenceur.IsEtudeSensibilite)
            {
                // Outside a sensitivity study, a value above 168 stops the simulation with a
                // SimulationException.
                if (m_Assemblage_Ballon_Generique.Data_Sortie_Assemblage_Ballon_Generique.O_Nbh_Ap_Temp_sto_insuff[T_Simul] > 168)
                    throw new SimulationException("Sur les 168 dernières heures, le ballon n'a jamais atteint sa température de consigne)");
            }
        }
    }
}
