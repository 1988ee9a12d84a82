/*
 * Builds the climate settings shared by the RT2012 climate factories from one simulation input.
 * The constructor stores the input, derives the winter zone from the department, then fills TAM
 * and Delta_Ta from that zone and the altitude class; the temperature step reads
 * Zone_Climatique_Th_BC, so the zone must be set first. SetUpClimat is called later and writes the
 * altitude correction, mode, Cven, interior or littoral flag and both zone names into Climat. The
 * derived factories extend SetUpClimat to load a weather matrix and base temperature, and they
 * rely on the values it has already written.
 */
using System;
using System.Collections.Generic;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using COMETH;


namespace RT2012.Factory_Climat.RT2012
{
    using COMETH.Moteur.Eex.Meteo;

    abstract class Factory_RT2012 : COMETH.COMETH_Objet, COMETH_IFactory_climat
    {
        #region Attributes
        /// <summary>
        /// Simulation input read by every step. It is assigned once in the constructor and never
        /// replaced, so both derived factories read the same department, altitude and mode.
        /// </summary>
        protected readonly RT_Data_Simu m_RT_Data_Simu;
        /// <summary>
        /// Department numbers for each summer group. The groups are checked in the order Ea, Eb,
        /// Ec, Ed, so a number listed twice would take the first match. A number in no list throws
        /// in the Th-E factory.
        /// </summary>
        protected static List<Int32> mDepartementDeEa = new List<Int32>() { 2, 14, 27, 59, 60, 61, 62, 76, 80, 22, 29, 35, 50, 56 };
        protected static List<Int32> mDepartementDeEb = new List<Int32>() { 8, 10, 45, 51, 52, 54, 55, 57, 58, 67, 68, 70, 89, 90, 18, 36, 37, 41, 44, 49, 53, 72, 79, 85, 86, 28, 75, 77, 78, 91, 92, 93, 94, 95, 88 };
        protected static List<Int32> mDepartementDeEc = new List<Int32>() { 1, 3, 15, 19, 16, 17, 21, 23, 25, 38, 39, 42, 43, 63, 69, 71, 73, 74, 87, 9, 12, 24, 31, 32, 33, 40, 46, 47, 64, 65, 81, 82 };
        protected static List<Int32> mDepartementDeEd = new List<Int32>() { 6, 11, 13, 30, 34, 66, 83, 99, 100, 4, 7, 26, 48, 84, 5 };
        #endregion Attributes
        #region Properties
        /// <summary>
        /// Winter zone computed once by SetZoneClimatique during construction. The private setter
        /// keeps it fixed afterwards, and both SetTemperatureAnnuelleMoyenne and SetUpClimat branch
        /// on it.
        /// </summary>
        public E_Zone_Climatique Zone_Climatique_Th_BC { get; private set; }
        #endregion Properties

        /// <summary>
        /// Fills the altitude correction, calculation mode, Cven, summer zone and the summer and
        /// winter climate zones. Overrides call this first because they read Climat.Mode and
        /// Climat.Zone_Ete_Int_Lit, which are set here.
        /// </summary>
        public virtual void SetUpClimat()
        {
            // Maps the three altitude classes to fixed corrections: up to 400 m gives 100, 400 to
            // 800 m gives 500, and above 800 m gives 900. Any other class stops the setup with an
            // InputDataException that names the Altitude field.
            if (m_RT_Data_Simu.Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
                Climat.CorrAlt = 100;
            else if (m_RT_Data_Simu.Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
                Climat.CorrAlt = 500;
            else if (m_RT_Data_Simu.Altitude == E_Classe_Altitude.Superieure_a_800m)
                Climat.CorrAlt = 900;
            else
                throw new InputDataException("La classe d'altitude choisie n'est pas valable du point de vu de la RT2012", m_RT_Data_Simu, "Altitude");

            ((COMETH.SortieMoteur<global::RT2012.Extensions.Enums.E_Mode_de_calcul>)Climat.Mode).Valeur = m_RT_Data_Simu.Mode_Calcul_RT;
            // Cven is the same constant whatever the input.
            Climat.Cven = 0.9;
            Climat.Zone_Ete_Int_Lit = m_RT_Data_Simu.Zone_Ete_Int_Lit;
            // Stored as the enum member name, so E_Zone_Climatique.H2A becomes the string "H2A".
            Climat.Zone_Climatique_Hiver = Zone_Climatique_Th_BC.ToString();
            int lDepartement = (int)m_RT_Data_Simu.Departement;
            // For example, department 33 is absent from Ea and Eb and present in Ec, so the result
            // is "Ec". A department in none of the lists leaves the summer zone name null here
            // instead of failing.
            Climat.Zone_Climatique_Ete = mDepartementDeEa.Contains(lDepartement) ? "Ea" : mDepartementDeEb.Contains(lDepartement) ? "Eb"
                : mDepartementDeEc.Contains(lDepartement) ? "Ec" : mDepartementDeEd.Contains(lDepartement) ? "Ed" : null;
        }
        /// <summary>
        /// Called from the constructor before SetTemperatureAnnuelleMoyenne, which branches on the
        /// zone this assigns. The department enum is passed as its integer value.
        /// </summary>
        protected void SetZoneClimatique()
        {
            Zone_Climatique_Th_BC = Outil_Climat.GetZoneClimatique((int)m_RT_Data_Simu.Departement);
        }

        /// <summary>
        /// Picks TAM and Delta_Ta from a table indexed first by altitude class, then by winter
        /// zone. Within one zone, each higher altitude class lowers TAM by 2 while Delta_Ta stays
        /// the same up to rounding: H3 gives 15.4455… below 400 m, 13.4455… up to 800 m and
        /// 11.4455… above. Because this virtual method is called from the base constructor, an
        /// override runs before the derived constructor body and cannot rely on fields set there.
        /// </summary>
        protected virtual void SetTemperatureAnnuelleMoyenne()
        {
            #region Température annuelle et moyenne
            // In the two lower altitude classes, a zone outside the eight listed ones throws an
            // InputDataException asking for a metropolitan weather zone.
            if (m_RT_Data_Simu.Altitude == E_Classe_Altitude.Entre_0m_et_400m_inclus)
            {
                if (Zone_Climatique_Th_BC == E_Zone_Climatique.H3)
                {
                    Climat.TAM = 15.445505968382;
                    Climat.Delta_Ta = 8.11809811827951;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2B)
                {
                    Climat.TAM = 12.7316880440348;
                    Climat.Delta_Ta = 6.80039122503844;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2A)
                {
                    Climat.TAM = 11.8047234623016;
                    Climat.Delta_Ta = 6.51070564516131;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2C)
                {
                    Climat.TAM = 12.9603096091483;
                    Climat.Delta_Ta = 8.33844086021509;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1B)
                {
                    Climat.TAM = 11.2521580687831;
                    Climat.Delta_Ta = 8.36602150537632;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1C)
                {
                    Climat.TAM = 12.3779680432881;
                    Climat.Delta_Ta = 9.06666666666662;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1A)
                {
                    Climat.TAM = 11.5523767067759;
                    Climat.Delta_Ta = 7.17149865591396;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2D)
                {
                    Climat.TAM = 14.2442620781064;
                    Climat.Delta_Ta = 9.13399193548389;
                }
                else throw new InputDataException("Vous n'avez pas choisi une zone météorologique de France métropolitaine.\nVeuillez au préalable charger votre fichier météo *.Ray");
            }
            else if (m_RT_Data_Simu.Altitude == E_Classe_Altitude.Entre_400m_et_800m_inclus)
            {
                if (Zone_Climatique_Th_BC == E_Zone_Climatique.H3)
                {
                    Climat.TAM = 13.445505968382;
                    Climat.Delta_Ta = 8.11809811827953;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2B)
                {
                    Climat.TAM = 10.7316880440348;
                    Climat.Delta_Ta = 6.80039122503844;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2A)
                {
                    Climat.TAM = 9.8047234623016;
                    Climat.Delta_Ta = 6.51070564516131;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2C)
                {
                    Climat.TAM = 10.9603096091483;
                    Climat.Delta_Ta = 8.33844086021508;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1B)
                {
                    Climat.TAM = 9.25215806878306;
                    Climat.Delta_Ta = 8.36602150537633;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1C)
                {
                    Climat.TAM = 10.3779680432881;
                    Climat.Delta_Ta = 9.06666666666663;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1A)
                {
                    Climat.TAM = 9.5523767067759;
                    Climat.Delta_Ta = 7.17149865591397;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2D)
                {
                    Climat.TAM = 12.2442620781064;
                    Climat.Delta_Ta = 9.1339919354839;
                }
                else throw new InputDataException("Vous n'avez pas choisi une zone météorologique de France métropolitaine.\nVeuillez au préalable charger votre fichier météo *.Ray");
            }
            else if (m_RT_Data_Simu.Altitude == E_Classe_Altitude.Superieure_a_800m)
            {
                if (Zone_Climatique_Th_BC == E_Zone_Climatique.H3)
                {
                    Climat.TAM = 11.445505968382;
                    Climat.Delta_Ta = 8.11809811827953;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2B)
                {
                    Climat.TAM = 8.73168804403481;
                    Climat.Delta_Ta = 6.80039122503841;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2A)
                {
                    Climat.TAM = 7.8047234623016;
                    Climat.Delta_Ta = 6.51070564516131;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2C)
                {
                    Climat.TAM = 8.96030960914832;
                    Climat.Delta_Ta = 8.33844086021507;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1B)
                {
                    Climat.TAM = 7.25215806878307;
                    Climat.Delta_Ta = 8.36602150537634;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1C)
                {
                    Climat.TAM = 8.37796804328809;
                    Climat.Delta_Ta = 9.06666666666663;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1A)
                {
                    Climat.TAM = 7.55237670677591;
                    Climat.Delta_Ta = 7.17149865591398;
                }
                else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2D)
                {
                    Climat.TAM = 10.2442620781064;
                    Climat.Delta_Ta = 9.13399193548389;
                }
            }
            #endregion Température annuelle et moyenne

        }

        /// <summary>
        /// Protected, so instances come only through subclasses. The zone lookup and temperature
        /// table run at construction, so an unknown zone in the two lower altitude classes already
        /// throws here, before SetUpClimat is ever called.
        /// </summary>
        protected Factory_RT2012(RT_Data_Simu aRT_Data_Simu)
        {
            m_RT_Data_Simu = aRT_Data_Simu;
            // Must come before the next call, which branches on Zone_Climatique_Th_BC. If the
            // order were reversed, the table would read the property before it was assigned.
            SetZoneClimatique();
            SetTemperatureAnnuelleMoyenne();
        }
    }
}
