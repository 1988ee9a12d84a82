/*
 * Couples a storage tank with the first generator in Generateur_Ballon to serve domestic hot
 * water, exported through MEF for T5_BELDAVIO_PACF7_Ballon_stockage_Data. The constructor builds
 * the tank model, Initialise sets its volumes, temperatures and heat-loss coefficient, and
 * Init_OnNewHour updates the tank each hour at a fixed 20 °C ambient. Run_Ecs divides the request
 * by Rdim to get one unit's request and passes it to _Data.gestion_base. The generator then runs
 * on that object's Qreq_sto_base toward 55 °C, and the heat it supplied is turned into a volume of
 * heated water for the tank. Results are multiplied back by Rdim, and the cold-water temperature
 * comes from the injected theta_cw climate output.
 */
using System;
using System.Collections.Generic;

using RE2020.Extensions;
using RE2020.Extensions.Enums;
using RE2020.Extensions.Production_Stockage;
using static System.Math;
using System.IO;

namespace RE2020.Entree.Gen
{
    [global::System.ComponentModel.Composition.Export(typeof(RE2020.Extensions.Production_Stockage.IMoteur_Production_Stockage_Extension))]
    [global::System.ComponentModel.Composition.ExportMetadata("DataType", "RE2020.Entree.Gen.T5_BELDAVIO_PACF7_Ballon_stockage_Data")]
    internal class T5_BELDAVIO_PACF7_Ballon_stockage :

        IMoteur_Production_Stockage_Extension
        , IMoteur_Service_Chauffage
        , IMoteur_Service_ECS
    {
        #region code metier 

        #region variables internes 

        /// <summary>
        /// Typed copy of Data. The Data setter's explicit cast throws InvalidCastException when it
        /// is given another generator data type.
        /// </summary>
        internal T5_BELDAVIO_PACF7_Ballon_stockage_Data _Data;

        internal StreamWriter sw_PACF7;

        /// <summary>
        /// rho_w times c_w converts a quantity of heat into a volume of water for a given
        /// temperature rise in Run_Ecs_ballon_base_appoint_separe.
        /// </summary>
        internal const double rho_w = 1.0;
        internal const double c_w = 1.16;
        /// <summary>
        /// Fixed ambient temperature passed to the tank every hour; the Theta_amb property is not
        /// used for that.
        /// </summary>
        internal const double theta_amb = 20;
        internal const double theta_uw = 40;

        #endregion variables internes

        #region Prametres d'entrée 
        public int Id_Parent_Production_Stockage { get; set; }

        #endregion Prametres d'entrée                 

        #region Sorties calendrier
        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.heure)]
        public ISortieMoteur<int> heure { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.MOIS)]
        public ISortieMoteur<RT_Mois> mois { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.JOUR)]
        public ISortieMoteur<RT_Jour> jour { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.jour_annee)]
        public ISortieMoteur<int> jour_annee { get; set; }

        [RT_SortieCalendrier(RT_Types_SortiesCalendrier.Tsimul)]
        public ISortieMoteur<int> tsimulation { get; set; }
        #endregion

        #region Sorties climatique
        [RT_SortieClimat(RT_Types_SortiesClimat.Mode_de_calcul)]
        public ISortieMoteur<E_Mode_de_calcul> mode { get; set; }

        [RT_SortieClimat(RT_Types_SortiesClimat.Theta_cw)]
        public ISortieMoteur<double> theta_cw { get; set; }
        #endregion

        #region accesseur pData

        /// <summary>
        /// The tank and both consumption tables are created here because Initialise, Run_Ecs and
        /// Init_OnNewHour use them without null checks.
        /// </summary>
        public T5_BELDAVIO_PACF7_Ballon_stockage()
        {
            this.Q_Cef_Ch = new RT_Consommations_Energies();
            this.Q_Cef_Ecs = new RT_Consommations_Energies();
            ballon_sto = new T5_Ballon_EC();
        }
        ~T5_BELDAVIO_PACF7_Ballon_stockage()
        {

        }
        #endregion accesseur pData

        #region Données d'entrée
        public NORBEMEX_Data_Generateur Data
        {
            get
            {
                return _Data;
            }
            set
            {
                _Data = (T5_BELDAVIO_PACF7_Ballon_stockage_Data)value;
            }
        }

        /// <summary>
        /// Only element 0 is read, so Run_Ecs needs this list set and non-empty.
        /// </summary>
        public List<IMoteur_Assemblage_Generateur_Echangeur_Pour_Ballon> Generateur_Ballon { get; set; }

        public E_Id_En_Gen Id_En_Gen { get; set; }

        public RT_Types_Fonctionnements_Generateur Id_Fou_Gen
        {
            get
            {
                return this._Data.Id_Fou_Gen;
            }
        }

        #endregion Données d'entrée
        # region Simulation 
        public double Phi_vc { get; set; }

        public double Pmax { get; set; }

        public double Q_cons { get; set; }

        public double Q_fou { get; set; }

        public double Qprelec { get; set; }

        public double Qrest { get; set; }

        public double Taux_Charge { get; set; }
        #endregion Simulation

        #region IMoteur_Service_Chauffage Membres

        public double Pn_Gen_Ch { get; set; }

        public RT_Consommations_Energies Q_Cef_Ch { get; set; }

        public double Theta_amb { get; set; }

        public double Waux_Pro { get; set; }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            return 0; //plus utilisé aujourd'hui
        }
        //calcul des conditions amont cycle PACF7
        public double T_e_cond { get; set; }

        public double T_s_cond { get; set; }

        public double T_e_evap { get; set; }

        internal double deltaT { get; set; }

        //define the water temperature for DHW certificiation : constant value = 40°C (same in EC)
        //certificateur :  eau utile = 5760 en général
        public double Theta_2nd { get; private set; }

        //instanciate type of the class T5_Ballon_EC
        internal T5_Ballon_EC ballon_sto { get; set; }




        #endregion

        #region Outputs
        #endregion Outputs

        #region IMoteur_Extension

        /// <summary>
        /// Requires _Data to be set. The heat-loss coefficient depends on the declared status. For
        /// the default value it is 0.189·V_tot^0.55 scaled by 3600·1000/3888000 (about 0.926), so
        /// V_tot = 100 gives 0.189·12.59 ≈ 2.38 and then about 2.20. The flat default adds 20% to
        /// UA_s, and any other status takes UA_s as declared.
        /// </summary>
        public void Initialise()
        {
            // initialisation ballon stockage
            ballon_sto.V_tot = _Data.V_tot;

            if (_Data.Statut_UA_s == E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Par_Defaut)
            {
                double lterme1 = 0.189 * Math.Pow(_Data.V_tot, 0.55);
                ballon_sto.UA_s_util = 3600 * 1000 * lterme1 / 3888000;

            }
            else if (_Data.Statut_UA_s == E_Val_Certifiee_Declaree_Defaut_Ballon.Valeur_Forfaitaire_Defaut)
            { ballon_sto.UA_s_util = _Data.UA_s * 1.2; }
            else
            {
                ballon_sto.UA_s_util = _Data.UA_s; //for valeur_module_volume
            }

            // Both zones of the mixing region start at 55 °C. The region is one third of the tank,
            // split evenly, so V_tot = 300 gives V_z = 100 with 50 in each half.
            ballon_sto.T_z_B = 55;
            ballon_sto.T_z_H = 55;
            ballon_sto.V_z = ballon_sto.V_tot / 3;
            ballon_sto.V_z_H = ballon_sto.V_z / 2;
            ballon_sto.V_z_B = ballon_sto.V_z / 2;
        }
        #endregion IMoteur_Extension
        #region IMoteur_Service_ECS

        public int IdEcs_Seul { get; set; }

        public double Pn_Gen_Ecs { get; set; }

        public RT_Consommations_Energies Q_Cef_Ecs { get; set; }

        public double R_fonctecs { get; set; }

        /// <summary>
        /// Q_Cef_Ecs is cleared first so that no energy entry from the previous call survives.
        /// aQreq is divided by Rdim because the generator and tank work per unit, and Rdim = 0
        /// would give an infinite or NaN request. Every output below is multiplied back by Rdim,
        /// except Taux_Charge, which is copied unscaled.
        /// </summary>
        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            Q_Cef_Ecs.Clear();
            aQreq /= _Data.Rdim;

            // Only this type runs the tank and generator calculation. For any other type, the
            // lines after the block read whatever values the generator already holds, and Qrest
            // keeps the value from the last call.
            if (_Data.Type_prod_stockage == E_type_prod.PAC_generale)
            {
                //lancement calcul ballon stockage seul
                Run_Ecs_ballon_base_appoint_separe(aQreq, aTheta_aval, aRat_puiDispo);
                // The tank losses Pe are added to the generator's own Phi_vc, both per unit, and
                // the sum is then scaled by Rdim.
                Phi_vc = Generateur_Ballon[0].Generateur_Pour_Stockage.Phi_vc * _Data.Rdim +
                    ballon_sto.Pe * _Data.Rdim; //en tenant compte ici des pertes stockage qui sont du vc pour le générateur
            }
            //end if (_Data.Type_prod_stockage == E_type_prod.PAC_generale)

            Waux_Pro = Generateur_Ballon[0].Generateur_Pour_Stockage.Waux_Pro * _Data.Rdim;

            // The consumption entry for the generator's energy carrier is its scaled consumption
            // plus the already scaled Waux_Pro, so Waux_Pro must be computed first.
            Q_Cef_Ecs[Generateur_Ballon[0].Generateur_Pour_Stockage.Id_En_Gen] =
                Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons * _Data.Rdim + Waux_Pro;
            Q_cons = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_cons * _Data.Rdim;

            Q_fou = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_fou * _Data.Rdim;

            Qprelec = 0;

            Taux_Charge = Generateur_Ballon[0].Generateur_Pour_Stockage.Taux_Charge;

            return this.Qrest;
        }

        /// <summary>
        /// Runs the storage management first, then the generator on its Qreq_sto_base at the mean
        /// of 55 and the cold-water temperature with availability 1; theta_cw = 10 gives 32.5. A
        /// greywater generator is run directly through its own Run_Ecs, and any other generator
        /// through the assembly's Run_Ecs.
        /// </summary>
        public void Run_Ecs_ballon_base_appoint_separe(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            //Attribution de la volontée requise au générateur placé en appoint
            _Data.gestion_base.Run_ballon_appoint_separe(ballon_sto, aQreq, theta_cw.Valeur, aTheta_aval);

            // passage ici du Run ECS vers partie design
            if (Generateur_Ballon[0].Generateur_Pour_Stockage as T5_Generateur_Thermodynamique_Elec_Eaux_grises != null)
            {
                (Generateur_Ballon[0].Generateur_Pour_Stockage as T5_Generateur_Thermodynamique_Elec_Eaux_grises).Run_Ecs(
                    _Data.gestion_base.Qreq_sto_base, (55 + theta_cw.Valeur) / 2, 1);

                // Volume of cold water raised to 55 °C by the supplied heat: with theta_cw = 10
                // and Q_fou = 522, the divisor is 45·1.0·1.16 = 52.2, which gives 10.
                double lDit = (Generateur_Ballon[0].Generateur_Pour_Stockage as T5_Generateur_Thermodynamique_Elec_Eaux_grises).Q_fou / ((55 - theta_cw.Valeur) * rho_w * c_w);

                double lVz_before_mixing = ballon_sto.V_z;

                //Calcul des températures dans la zone scalaire avec  ballon eaux grises, réinjection directe 
                ballon_sto.iteration_finale(lDit, 55);

                (Generateur_Ballon[0].Generateur_Pour_Stockage as T5_Generateur_Thermodynamique_Elec_Eaux_grises).Qrest = 0;
                // The greywater generator's own Qrest was zeroed just above so that it is not
                // passed on separately. The tank's unmet per-unit energy becomes this system's
                // Qrest, and the report is then reset to 0 so the next call does not count it
                // again.
                Qrest = _Data.gestion_base.Qw_sto_unit_report * _Data.Rdim;
                _Data.gestion_base.Qw_sto_unit_report = 0;

            }//end  if(Generateur_Ballon[0].Generateur_Pour_Stockage as T5_Generateur_Thermodynamique_Elec_Eaux_grises != null)
            else
            {
                // Here the assembly, not the generator alone, receives the same request, mean
                // temperature and full availability.
                Generateur_Ballon[0].Run_Ecs(_Data.gestion_base.Qreq_sto_base, (55 + theta_cw.Valeur) / 2, 1);

                double lDit = Generateur_Ballon[0].Generateur_Pour_Stockage.Q_fou / ((55 - theta_cw.Valeur) * rho_w * c_w);
                double lVz_before_mixing = ballon_sto.V_z;

                //Calcul des températures dans la zone scalaire sans  ballon eaux grises
                ballon_sto.iteration_finale(lDit, 55);

                // Same handover of the tank's unmet energy as in the branch above, including the
                // reset.
                Qrest = _Data.gestion_base.Qw_sto_unit_report * _Data.Rdim;
                _Data.gestion_base.Qw_sto_unit_report = 0;

            }//end else  if( Generateur_Ballon[0].Generateur_Pour_Stockage as T5_Generateur_Thermodynamique_Elec_Eaux_grises != null )

        }

        #endregion


        /// <summary>
        /// Uses the constant theta_amb rather than the Theta_amb property, and relies on the
        /// ballon_sto created in the constructor.
        /// </summary>
        public void Init_OnNewHour(object sender, EventArgs e)
        {
            ballon_sto.Init_OnNewHour(theta_amb);
        }

        public void Termine(object sender, EventArgs e)
        {
        }
        #endregion code metier
    }
}
