/*
 * A test generator plugged into the RT2012 engine through MEF reports itself as an electric unit
 * serving both heating and hot water, with fixed capacities and fixed values for its other
 * readouts. Run_Ecs and Run_Ch each cap the requested energy at 5000, keep the unmet part in Qrest
 * and log the delivered amount as electricity consumption. Both calls overwrite the shared Q_fou,
 * Qrest and Q_cons fields. Run_Ecs clears both consumption tallies, so it must run before Run_Ch.
 */
using RT2012.Extensions;
using System;
using System.ComponentModel.Composition;
using System.Linq;
using System.Xml.Serialization;

namespace Test_Ouv_Source_Ballon_Appoint
{
    /// <summary>
    /// The metadata string names the class holding this generator's input data, in the same
    /// namespace.
    /// </summary>
    [Export(typeof(IMoteur_Generateur_Extension))]
    [ExportMetadata("DataType", "Test_Ouv_Source_Ballon_Appoint.Test_Source_Ballon_Appoint_Data")]
    [XmlRoot("Test_Source_Ballon_Appoint")]
    public class Test_Source_Ballon_Appoint : IMoteur_Generateur_Extension, IMoteur_Generateur_Thermodynamique, IMoteur_Service_ECS, IMoteur_Service_Chauffage
    {
        /// <summary>
        /// Both tallies are created here so the Run methods can write into them by energy type
        /// without a null check.
        /// </summary>
        public Test_Source_Ballon_Appoint()
        {
            this.Q_Cef_Ecs = new RT_Consommations_Energies();
            this.Q_Cef_Ch = new RT_Consommations_Energies();
        }

        NORBEMEX_Data_Generateur IMoteur_Generateur.Data { get; set; }
        double IMoteur_Generateur.Theta_amb { get; set; }

        public RT_Types_Energies Id_En_Gen
        {
            get
            {
                return RT_Types_Energies.Electricite;
            }
        }

        RT_Types_Fonctionnements_Generateur IMoteur_Generateur.Id_Fou_Gen
        {
            get
            {
                return RT_Types_Fonctionnements_Generateur.Chauffage_et_ECS;
            }
        }

        public double Qrest { get; set; }

        double IMoteur_Generateur.Phi_vc
        {
            get
            {
                return 42;
            }
        }

        double IMoteur_Generateur.Qprelec
        {
            get
            {
                return 42;
            }
        }

        double IMoteur_Generateur.Waux_Pro
        {
            get
            {
                return 42;
            }
        }

        double IMoteur_Generateur.Pmax
        {
            get
            {
                return 5000;
            }
        }

        public double Q_cons { get; set; }

        double IMoteur_Generateur.Taux_Charge
        {
            get
            {
                return 1;
            }
        }

        public double Q_fou { get; set; }

        void IMoteur_Extension.Initialise()
        {
        }

        void IMoteur_Extension.Init_OnNewHour(object sender, EventArgs e)
        {
        }

        void IMoteur_Extension.Termine(object sender, EventArgs e)
        {
        }

        IMoteur_Source_Amont IMoteur_Generateur_Thermodynamique.Source_Amont { get; set; }
        double IMoteur_Generateur_Thermodynamique.Theta_amont { get; set; }
        double IMoteur_Generateur_Thermodynamique.Waux_Am { get; set; }

        double IMoteur_Generateur_Thermodynamique.Phi_Rejet
        {
            get
            {
                return 42;
            }
        }

        public int IdEcs_Seul { get; set; }

        public double R_fonctecs { get; set; }

        public double Pn_Gen_Ecs
        {
            get
            {
                return 5000;
            }
        }

        public RT_Consommations_Energies Q_Cef_Ecs { get; set; }

        public double Pn_Gen_Ch
        {
            get
            {
                return 5000;
            }
        }

        public RT_Consommations_Energies Q_Cef_Ch { get; set; }

        public double Run_Ch(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // For a 7000 request the output is capped at 5000 and Qrest becomes 2000. For a 3000
            // request all of it is delivered and Qrest is 0.
            Q_fou = Math.Min(aQreq, Pn_Gen_Ch);
            Qrest = Math.Max(0, aQreq - Q_fou);
            Q_cons = Q_fou;
            // The heating tally is not cleared here; it is reset only at the start of Run_Ecs.
            Q_Cef_Ch[this.Id_En_Gen] = Q_cons;
            return Q_fou;
        }

        public double Run_Ecs(double aQreq, double aTheta_aval, double aRat_puiDispo)
        {
            // Clearing the heating tally here erases any value that a Run_Ch call made earlier in
            // the same step wrote.
            Q_Cef_Ch.Clear();
            Q_Cef_Ecs.Clear();
            Q_fou = Math.Min(aQreq, Pn_Gen_Ecs);
            Qrest = Math.Max(0, aQreq - Q_fou);
            Q_cons = Q_fou;
            Q_Cef_Ecs[this.Id_En_Gen] = Q_cons;
            return Q_fou;
        }
    }
}
