/*
 * Passes heating and hot-water requests through up to two storage-tank generators, sending
 * whatever the first leaves unmet to the second. Initialise creates the two per-energy tallies.
 * Init_OnNewHour clears them along with the hourly totals, so it must run after Initialise and
 * before each hour's Run_Ch or Run_Ecs calls. After running a generator, each Run method reads
 * that generator's Qrest, Q_fou, Q_cons, Id_En_Gen and Waux_Pro. It adds delivered energy to
 * Q_fou, consumption to Q_cons and final energy to the matching tally. Most other reported values
 * are fixed constants.
 */
using System;
using System.Xml.Serialization;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using RT2012.Extensions.Production_Stockage;

namespace Test_Ouv_Prod_Stockage
{
	/// <summary>
	/// The DataType metadata value is the full name of Test_Ouv_Prod_Stockage_Data in the same
	/// namespace, which ties this exported engine to that data class.
	/// </summary>
	[Export(typeof(IMoteur_Production_Stockage_Extension))]
	[ExportMetadata("DataType", "Test_Ouv_Prod_Stockage.Test_Ouv_Prod_Stockage_Data")]
	internal class Test_Ouv_Prod_Stockage : Moteur_Object_Base, IMoteur_Production_Stockage_Extension
	{
		//hérités des classes de base (objets, ..)
		#region NORBEMEX_Data_Assemblage_Ballon
        public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }
        #endregion NORBEMEX_Data_Assemblage_Ballon

        #region NORBEMEX_Data_Generateur
        public NORBEMEX_Data_Generateur Data { get; set; }
        #endregion NORBEMEX_Data_Generateur

        #region RT_Data_In_Data_Generateur
        //Caractéristiques des entrées (inputs) sur lesquelles on ne souhaite pas avoir accès par l'interrface
        public double Theta_amb { get; set; }
        #endregion RT_Data_In_Data_Generateur

        #region ConsommationsGen
        /// <summary>
        /// This is fixed to electricity, but consumption is booked under each generator's own
        /// Id_En_Gen, not under this value.
        /// </summary>
        public RT_Types_Energies Id_En_Gen { get { return RT_Types_Energies.Electricite; } }
        #endregion ConsommationsGen

        #region Données_Calcul
        /// <summary>
        /// Data is read only here, so this getter throws NullReferenceException if Data has not
        /// been set.
        /// </summary>
        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen { get { return Data.Id_Fou_Gen; } }
        /// <summary>
        /// Qrest holds only the leftover from the last Run call. Q_fou and Q_cons accumulate over
        /// every Run_Ch and Run_Ecs call until Init_OnNewHour resets them.
        /// </summary>
        public double Qrest { get; private set; }
        public double Phi_vc { get { return 0; } }
        public double Qprelec { get { return 0; } }
        public double Waux_Pro{ get { return 0; } }
        public double Pmax { get { return 0; } }
        // Variables temporaires
        public double Q_cons{ get; private set;  }
        public double Taux_Charge { get { return 1; } }
        public double Q_fou { get; private set; }

        #endregion Données_Calcul

        #region IMoteur_Extension
        public void Initialise()
        {
            System.Console.WriteLine("Initialise");
            //Instancie les consommmations
            Q_Cef_Ecs = new RT_Consommations_Energies();
            // These must exist before Init_OnNewHour, Run_Ch or Run_Ecs run, because all three
            // dereference both tallies.
            Q_Cef_Ch = new RT_Consommations_Energies();
        }
        #endregion IMoteur_Extension

        #region RT_Ouverture_Facade

        /// <summary>
        /// Initialiser les consommations de Chauffage et ECS
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            System.Console.WriteLine("Init_OnNewHour");
            // Clearing the tallies starts a fresh hour; without it, final energy from earlier
            // hours would keep adding up.
            Q_Cef_Ecs.Clear();
            Q_Cef_Ch.Clear();
            Q_fou = 0.0;
            Q_cons = 0.0;
            Qrest = 0.0;
        }
        /// <summary>
        /// This only logs; nothing is reset or released here.
        /// </summary>
        public void Termine(object sender, EventArgs e)
        {
            System.Console.WriteLine("Termine");
        }
        #endregion RT_Ouverture_Facade

        #region IMoteur_Service_Chauffage
        public double Pn_Gen_Ch { get { return 0; } }
        public RT_Consommations_Energies Q_Cef_Ch { get; private set; }
        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
		{
            double lQrest = 0.0;
            double lQ_obt_Gen = 0.0;
            double lQ_Fourni = 0.0;

            // Generateur_Ballon must be non-null and hold at least one entry, or indexing [0]
            // throws. Index 1 runs only when Count is exactly 2, and entries past index 1 are
            // never run.
            if (Generateur_Ballon[0].Generateur_Pour_Stockage is IMoteur_Service_Chauffage)
            {
                lQ_obt_Gen = aQreq;
                (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_Chauffage).Run_Ch(lQ_obt_Gen, aTheta_aval, aRat_puiDispo); 

                // The Run_Ch return value is discarded; leftover and delivered energy are read
                // from the generator's Qrest and Q_fou properties instead.
                lQrest = Generateur_Ballon[0].Generateur_Pour_Stockage.Qrest;
                lQ_Fourni = lQ_Fourni + Generateur_Ballon[0].Generateur_Pour_Stockage.Q_fou;
                Q_cons = Q_cons + Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                // Final energy is summed under each generator's own energy type. Auxiliary use is
                // added on the next line even when that type is also Electricite.
                Q_Cef_Ch[Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen] = Q_Cef_Ch[Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen] + Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                Q_Cef_Ch[RT_Types_Energies.Electricite] = Q_Cef_Ch[RT_Types_Energies.Electricite] + Generateur_Ballon[0].Generateur_Pour_Stockage.Waux_Pro;

                // The second generator receives only what the first left. With aQreq 10, generator
                // 0 delivering 6 and leaving 4, generator 1 runs on 4. If generator 1 then
                // delivers 3 and leaves 1, Run_Ch returns 9, adds 9 to Q_fou and sets Qrest to 1.
                lQ_obt_Gen = lQrest;
            }
            else
            {
                // When generator 0 does not serve heating it is skipped and the whole request
                // passes on. If generator 1 is also absent or not a heater, the call returns 0 and
                // Qrest equals aQreq.
                lQ_obt_Gen = aQreq;
                lQrest = aQreq;
            }
            if (Generateur_Ballon.Count == 2 && Generateur_Ballon[1].Generateur_Pour_Stockage is IMoteur_Service_Chauffage)
            {
                (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_Chauffage).Run_Ch(lQ_obt_Gen, aTheta_aval, aRat_puiDispo); 

                lQrest = Generateur_Ballon[1].Generateur_Pour_Stockage.Qrest;
                lQ_Fourni = lQ_Fourni + Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou;
                Q_cons = Q_cons + Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
                Q_Cef_Ch[Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen] = Q_Cef_Ch[Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen] + Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
                Q_Cef_Ch[RT_Types_Energies.Electricite] = Q_Cef_Ch[RT_Types_Energies.Electricite] + Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;
            }
            // Q_fou is added to rather than replaced, so heating and hot-water deliveries in the
            // same hour share one running total.
            Q_fou = Q_fou + lQ_Fourni;
            Qrest = lQrest;
            return lQ_Fourni;
		}
        #endregion IMoteur_Service_Chauffage

        #region IMoteur_Service_ECS
        public int IdEcs_Seul { get; set; }
        public double R_fonctecs { get{ return 0; } }
        public double Pn_Gen_Ecs { get{ return 0.0; } }
        public RT_Consommations_Energies Q_Cef_Ecs { get; private set; }
        /// <summary>
        /// Mirrors Run_Ch but tests for IMoteur_Service_ECS and books into Q_Cef_Ecs. Q_cons, Q_fou
        /// and Qrest are the same properties Run_Ch writes, so the last Run call of either kind
        /// sets Qrest.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            double lQrest = 0.0;
            double lQ_obt_Gen = 0.0;
            double lQ_Fourni = 0.0;

            if (Generateur_Ballon[0].Generateur_Pour_Stockage is IMoteur_Service_ECS)
            {
                lQ_obt_Gen = aQreq; 
                (Generateur_Ballon[0].Generateur_Pour_Stockage as IMoteur_Service_ECS).Run_Ecs(lQ_obt_Gen, aTheta_aval, aRat_puiDispo);

                // If generator 0 does not serve DHW, lQrest holds the full request, so with no
                // second generator Qrest reports all of it as unmet.
                lQrest = Generateur_Ballon[0].Generateur_Pour_Stockage.Qrest;
                lQ_Fourni = lQ_Fourni + Generateur_Ballon[0].Generateur_Pour_Stockage.Q_fou;
                Q_cons = Q_cons + Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                Q_Cef_Ecs[Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen] = Q_Cef_Ecs[Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen] + Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons;
                Q_Cef_Ecs[RT_Types_Energies.Electricite] = Q_Cef_Ecs[RT_Types_Energies.Electricite] + Generateur_Ballon[0].Generateur_Pour_Stockage.Waux_Pro;

                // Generator 1 then works only on the hot-water need that generator 0 did not
                // cover.
                lQ_obt_Gen = lQrest;
            }
            else
            {
                lQ_obt_Gen = aQreq;
                lQrest = aQreq;
            }
            if (Generateur_Ballon.Count == 2 && Generateur_Ballon[1].Generateur_Pour_Stockage is IMoteur_Service_ECS)
            {
                (Generateur_Ballon[1].Generateur_Pour_Stockage as IMoteur_Service_ECS).Run_Ecs(lQ_obt_Gen, aTheta_aval, aRat_puiDispo);

                lQrest = Generateur_Ballon[1].Generateur_Pour_Stockage.Qrest;
                lQ_Fourni = lQ_Fourni + Generateur_Ballon[1].Generateur_Pour_Stockage.Q_fou;
                Q_cons = Q_cons + Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
                Q_Cef_Ecs[Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen] = Q_Cef_Ecs[Generateur_Ballon[1].Generateur_Pour_Stockage.Id_En_Gen] + Generateur_Ballon[1].Generateur_Pour_Stockage.Q_cons;
                Q_Cef_Ecs[RT_Types_Energies.Electricite] = Q_Cef_Ecs[RT_Types_Energies.Electricite] + Generateur_Ballon[1].Generateur_Pour_Stockage.Waux_Pro;
            }
            Q_fou = Q_fou + lQ_Fourni;
            // This overwrites any leftover recorded by an earlier Run_Ch call in the same hour.
            Qrest = lQrest;
            return lQ_Fourni;
        }
        #endregion IMoteur_Service_ECS
    }
}
