// Brought from 046_RE2020 (Core/Engine/COMETH_Reseau_Froid.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using RT2012;
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Collections.Generic;
using COMETH.Data.Sortie.Gen.Data_Generateur;

namespace COMETH
{
    /// <summary>
    /// Cooling has no m_Q_ss term, so consumption equals delivered energy and efficiency is 1
    /// whenever delivery is non-zero.
    /// </summary>
    public class COMETH_Reseau_Froid : COMETH_Generateur_Reseau_Chaleur, IMoteur_Service_Refroidissement
    {
        public COMETH_Reseau_Froid(
            COMETH_Data_Generateur_Reseau_Chaleur aGenerateur_Reseau_Chaleur,
            COMETH_Data_Sortie_Generateur aData_Sortie_Generateur,
             int aId_raccord_gnr) : base(aGenerateur_Reseau_Chaleur, aData_Sortie_Generateur, 0, aId_raccord_gnr)
        {
            Q_Cef_Fr = new RT_Consommations_Energies();
        }

        public double Pn_Gen_Fr
        {
            get
            {
                return m_Pn_Gen;
            }
        }

        public RT_Consommations_Energies Q_Cef_Fr { get; private set; }

        public List<double> parameters { get; set; }

        public double Run_Fr(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Unlike the heating class, this clears and reuses the existing consumption object
            // instead of creating a new one.
            Q_Cef_Fr.Clear();

            Init_Variables();

            // Données d'entrées puissance :

            // Apport externe de puissance : 
            m_Q_req_eff = aQreq / Data.Rdim;
            // Capped by the nominal power alone: aRat_puiDispo and aTheta_aval are not read. For
            // example, aQreq = 30, Rdim = 1 and Pn = 20 deliver 20 and leave Q_rest = 10.
            m_Qfouact = Math.Min(m_Q_req_eff, m_Pn_Gen);
            m_Q_fou = Data.Rdim * m_Qfouact;

            m_Q_cons = m_Q_fou;
            Q_Cef_Fr[Id_En_Gen] += m_Q_cons;

            // With zero demand, both operands are 0 and the double division yields NaN.
            m_Eta_eff = m_Q_fou / Q_Cef_Fr[Id_En_Gen];
            m_Q_rest = Data.Rdim * (m_Q_req_eff - m_Qfouact);

            Calcul_Final_Donnees_Sortie(aQreq);

            Q_Cef_Fr[RT_Types_Energies.Reseau_de_fourniture] = m_Q_cons;

            int tick = Cadenceur.T_Simul.Valeur;
            m_Data_Sortie_Generateur.O_Q_Cef[tick].Add(E_Fonction_Generateur.Refroidissement, Q_Cef_Fr);
            m_Data_Sortie_Generateur.O_Q_fou_Fr[tick] += m_Q_fou;

            return m_Q_fou;
        }
    }
}
