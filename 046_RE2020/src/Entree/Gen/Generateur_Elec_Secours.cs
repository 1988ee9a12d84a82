/*
 * Serves a hot-water demand from an electric backup resistance, capping output at the resistance's
 * nominal power and recording the same amount in Qfou and Qcons.
 */
using System;
using System.Xml.Serialization;

using COMETH.Extensions;
using RE2020.Extensions;

namespace RE2020.Entree.Gen
{
    internal class Generateur_Elec_Secours
    {
        public double Qfou;
        public double Qcons;
        public NORBEMEX_Data_Generateur Data { get; set; }

        /// <summary>
        /// Null unless Data is a BRAROTO_Appoint_Thermodynamique_ECS_Data, in which case reading
        /// Pmax_ecs throws.
        /// </summary>
        protected BRAROTO_Appoint_Thermodynamique_ECS_Data pData { get { return Data as BRAROTO_Appoint_Thermodynamique_ECS_Data; } }

        public Generateur_Elec_Secours()
        {
        }

        ~Generateur_Elec_Secours()   // Destructeur
        {
        }

        public double Pmax_ecs
        {
            get
            {
                return pData.P_nom_Resistance_Elec;
            }
        }

        public double Run_Ecs(double aQreq)
        {
            // A resistance rated 3 asked for 5 delivers 3.
            Qfou = Math.Min(Pmax_ecs, aQreq);
            Qcons = Qfou;
            return Qfou;
        }
    }

}
