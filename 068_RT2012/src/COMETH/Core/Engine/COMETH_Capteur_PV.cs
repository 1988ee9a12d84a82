// Brought from 046_RE2020 (Core/Engine/COMETH_Capteur_PV.cs): the simulator class 068 calls stands only there; namespace RE2020.* -> COMETH, bound to RT2012.Extensions.
using System;
using System.Collections.Generic;
using System.Linq;
using RentaRo;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using System;
using System.Linq;
using System.Xml.Serialization;
using RT2012.Extensions.PlugOut;


namespace COMETH
{
    /// <summary>
    /// Computes the hourly output of a set of PV modules. RayonnementIncident sets G, which
    /// CalculTempMoy_Capteur and Puissance_Capteur both read, so it must be called first. FfDir and
    /// FfDiff start at 1.
    /// </summary>
    [Serializable()]
    public class COMETH_Capteur_PV : COMETH_Objet, IMoteur_Capteur_PV
    {
        #region Constructors

        public COMETH_Capteur_PV(NORBEMEX_Capteur_PV aICapteur_PV)
        {
            FfDir = 1;
            FfDiff = 1;
            Data = aICapteur_PV;
        }

        #endregion Constructors

        #region Properties
        public double FfDir { get;  set; }

        public double FfDiff { get; private set; }

        public double G { get; private set; }
        public double Hs { get; set; }
        public double Az_rel { get; set; }
        public double Pcapteur_MPPT { get; set; }

        #endregion Properties

        #region Fields
        private double m_Fopt_Rrp;

        private double m_Fopt_Dfp;

        private double m_Fopt_Drp;


        private const double m_Pi_Par_180 = Math.PI / 180.0;

        #endregion Fields

        public int Id_Ori { get => Data.Id_Ori; set { } }
        public NORBEMEX_Capteur_PV Data { get; set; }
        /// <summary>
        /// Incidence angles of the ground-diffuse and ground-reflected flux are quadratics in the
        /// tilt Beta. At Beta = 0 they are 59.7° and 90°; at Beta = 90 they are about 59.3° and
        /// 59.7°.
        /// </summary>
        private void Fopts()
        {
            double Theta_Dfp = 0;//[°] Angle d’incidence du flux diffus issu du sol
            double Theta_Rrp = 0;//[°] Angle d’incidence du flux réfléchi par le sol
            double Beta=EnvironnementProcheDuProjet.Beta[Data.Id_Ori];

            Theta_Dfp = 59.7 - 0.13888 * Beta + 0.001497 * Beta * Beta;
            Theta_Rrp = 90 - 0.5788 * Beta + 0.002693 * Beta * Beta;

            m_Fopt_Dfp = Fopt(Theta_Dfp);
            m_Fopt_Rrp = Fopt(Theta_Rrp);
            m_Fopt_Drp = Fopt(EnvironnementProcheDuProjet.Get_Theta(Data.Id_Ori));

        }

        /// <summary>
        /// The angle is capped at 87° so the cosine stays positive. An angle of 0° gives 1, 60°
        /// gives 0.95, and 90° (capped to 87°) gives about 0.095.
        /// </summary>
        private double Fopt(double angle)
        {

            return 1 - 0.05 * (1 / Math.Cos(Math.Min(87, angle) * m_Pi_Par_180) - 1);
        }

        public double RayonnementIncident()
        {
            Fopts();
            G = m_Fopt_Drp * EnvironnementProcheDuProjet.Get_R_Direct_Paroi(Data.Id_Ori) * FfDir +
                  m_Fopt_Dfp * EnvironnementProcheDuProjet.Get_R_Diffus_Paroi(Data.Id_Ori) * FfDiff +
                  m_Fopt_Rrp * EnvironnementProcheDuProjet.Get_R_Reflechi_Paroi(Data.Id_Ori);
            return G;
        }

        /// <summary>
        /// A weighted mean of outdoor and sky temperature, with weights U1 and F·U2, plus a heating
        /// term driven by G.
        /// </summary>
        private double CalculTempMoy_Capteur()
        {
            double lTemp_ext = Climat.Theta_ext.Valeur;

            double lTemp_Ciel = Climat.Temp_Ciel.Valeur;

            return Data.U1 * lTemp_ext / (Data.U1 + Data.F * Data.U2)
                + Data.F * Data.U2 * lTemp_Ciel / (Data.U1 + Data.F * Data.U2)
                    + G * (Data.CoefReducSolaire - Data.RendStc) / (Data.U1 + Data.F * Data.U2);
        }

        /// <summary>
        /// G is floored at 0.0001 inside the logarithm, so G = 0 still gives a finite value and the
        /// G/1000 factor makes the power zero. Both correction factors are clamped at zero.
        /// </summary>
        public double Puissance_Capteur()
        {
            // normes de capteurs PV  /////
            Pcapteur_MPPT = Data.Nb_capteurs_PV * Data.Pc * (G/ 1000)
                * Math.Max(0, 1 + Data.CorBasseLumiere * Math.Log(Math.Max(0.0001, G) / 1000))
                * Math.Max(0, 1 - Data.Mu * (CalculTempMoy_Capteur() - 25))
                ;
            return Pcapteur_MPPT;
        }

    }
}
