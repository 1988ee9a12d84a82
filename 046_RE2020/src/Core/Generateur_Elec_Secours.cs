/*
 * Caps the requested hot-water power at the resistance's nominal power: a request of 3 with a
 * nominal power of 2 gives 2. The result is stored as both supplied and consumed energy and is
 * returned.
 */
using System;

namespace RE2020.Core
{
    internal class Generateur_Elec_Secours
    {
        public double Qfou;
        public double Qcons;

        public NORBEMEX_Data_Generateur Data { get; set; }
        protected BRAROTO_Appoint_Thermodynamique_ECS_Data pData => Data as BRAROTO_Appoint_Thermodynamique_ECS_Data;

        public Generateur_Elec_Secours() { }
        ~Generateur_Elec_Secours() { }

        public double Pmax_ecs { get { return pData.P_nom_Resistance_Elec; } }

        public double Run_Ecs(double aQreq)
        {

            Qfou = Math.Min(Pmax_ecs, aQreq);
            Qcons = Qfou;

            return Qfou;
        }
    }
}
