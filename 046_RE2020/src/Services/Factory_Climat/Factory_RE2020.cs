/*
 * Builds the climate description a thermal simulation reads, starting from the simulation inputs.
 * Construction resolves the winter zone from the department, then looks up the mean annual
 * temperature and its amplitude for that zone and altitude class, so both are set before any
 * SetUpClimat call. SetUpClimat then copies into Climat the altitude correction, calculation mode,
 * interior/littoral flag and the winter and summer zone names, and sets two fixed coefficients.
 * The Th-BC and Th-E subclasses call the base SetUpClimat first, then read the mode or flag it
 * wrote to pick a weather matrix and base temperature.
 */
namespace RE2020.Services.Factory_Climat
{
    using RE2020.Core.Engine;
    using System.Collections.Generic;


    /// <summary>
    /// Base for the climate factories. The constructor fixes the thermal zone and the mean annual
    /// temperature, and SetUpClimat fills the altitude correction, mode, summer and winter zones
    /// and fixed coefficients.
    /// Subclasses add the weather data and base temperature.
    /// </summary>
    internal abstract class Factory_RE2020 : COMETH_Objet, COMETH_IFactory_climat
    {
        /// <summary>
        /// Simulation inputs captured by the constructor. Every lookup here reads the department,
        /// altitude class, mode or summer flag from it, so it must not be null when construction
        /// runs SetZoneClimatique; dereferencing null there throws.
        /// </summary>
        protected readonly RT_Data_Simu m_RT_Data_Simu;

        /// <summary>
        /// Winter zone, resolved once at construction from the department. The temperature table
        /// below and the subclasses' weather choice both branch on it, and only this class can
        /// change it.
        /// </summary>
        public E_Zone_Climatique Zone_Climatique_Th_BC { get; private set; }

        /// <summary>
        /// The summer zones' departments. The four lists are tested in the order Ea, Eb, Ec, Ed,
        /// and the first list containing the department wins. A department listed twice therefore
        /// takes the earlier group, and a department in no list makes the Th-E SetUpClimat throw.
        /// </summary>
        protected static List<int> mDepartementDeEa = new List<int> { 2, 14, 27, 59, 60, 61, 62, 76, 80, 22, 29, 35, 50, 56 };
        protected static List<int> mDepartementDeEb = new List<int> { 8, 10, 45, 51, 52, 54, 55, 57, 58, 67, 68, 70, 89, 90, 18, 36, 37, 41, 44, 49, 53, 72, 79, 85, 86, 28, 75, 77, 78, 91, 92, 93, 94, 95, 88 };
        protected static List<int> mDepartementDeEc = new List<int> { 1, 3, 15, 19, 16, 17, 21, 23, 25, 38, 39, 42, 43, 63, 69, 71, 73, 74, 87, 9, 12, 24, 31, 32, 33, 40, 46, 47, 64, 65, 81, 82 };
        protected static List<int> mDepartementDeEd = new List<int> { 6, 11, 13, 30, 34, 66, 83, 99, 100, 4, 7, 26, 48, 84, 5 };

        /// <summary>
        /// Fills the part of Climat that does not depend on the winter zone. Overrides must call it
        /// before reading Climat.Mode or Climat.Zone_Ete_Int_Lit, because those values are written
        /// here. An altitude class outside the three handled values throws before anything in
        /// Climat is changed.
        /// </summary>
        public virtual void SetUpClimat()
        {
            switch (m_RT_Data_Simu.Altitude)
            {
                // Each of the three altitude classes maps to one correction value. For example, a
                // site in the 400 to 800 m class gets CorrAlt 500.
                case E_Classe_Altitude.Entre_0m_et_400m_inclus:
                    Climat.CorrAlt = 100;
                    break;
                case E_Classe_Altitude.Entre_400m_et_800m_inclus:
                    Climat.CorrAlt = 500;
                    break;
                case E_Classe_Altitude.Superieure_a_800m:
                    Climat.CorrAlt = 900;
                    break;
                default:
                    throw new InputDataException("La classe d'altitude choisie n'est pas valable du point de vu de la RE2020", m_RT_Data_Simu, "Altitude");
            }


            ((RE2020.Core.SortieMoteur<E_Mode_de_calcul>)Climat.Mode).Valeur = m_RT_Data_Simu.Mode_Calcul_RT;
            // Copied into Climat so that overrides can read it back from there.
            Climat.Zone_Ete_Int_Lit = m_RT_Data_Simu.Zone_Ete_Int_Lit;
            // The winter zone is stored as the enum member's name, so H2B becomes "H2B".
            Climat.Zone_Climatique_Hiver = Zone_Climatique_Th_BC.ToString();
            // The department enum is cast to its integer value to search the summer lists, so
            // those lists must hold the enum's underlying numbers.
            int lDepartement = (int)m_RT_Data_Simu.Departement;
            // A department absent from all four lists leaves Zone_Climatique_Ete null. The Th-BC
            // path carries that null on, because it never consults the summer lists.
            Climat.Zone_Climatique_Ete = mDepartementDeEa.Contains(lDepartement) ? "Ea" : mDepartementDeEb.Contains(lDepartement) ? "Eb"
                : mDepartementDeEc.Contains(lDepartement) ? "Ec" : mDepartementDeEd.Contains(lDepartement) ? "Ed" : null;
            // Cven and Vvent_ThD are the same constants for every zone, altitude class and mode.
            Climat.Cven = 0.9;
            Climat.Vvent_ThD = 1.0;
        }


        /// <summary>
        /// Maps the department's integer value to a winter zone through Outil_Climat. It must run
        /// before SetTemperatureAnnuelleMoyenne, which branches on the result.
        /// </summary>
        protected void SetZoneClimatique()
        {
            Zone_Climatique_Th_BC = Outil_Climat.GetZoneClimatique((int)m_RT_Data_Simu.Departement);

        }





        /// <summary>
        /// Looks up TAM and Delta_Ta by altitude class first, then by winter zone. Within a zone,
        /// each higher altitude class lowers TAM by 2 while Delta_Ta stays the same to about 1e-13:
        /// H3 gives 15.4455…, then 13.4455…, then 11.4455…. This method is virtual and the base
        /// constructor calls it, so an override runs before the subclass constructor body and can
        /// rely only on what the base has already set.
        /// </summary>
        protected virtual void SetTemperatureAnnuelleMoyenne()
        {
            switch (m_RT_Data_Simu.Altitude)
            {
                case E_Classe_Altitude.Entre_0m_et_400m_inclus:
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H3)
                    {
                        Climat.TAM = 15.445505968382;
                        Climat.Delta_Ta = 8.11809811827951;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2B)
                    {
                        Climat.TAM = 12.7316880440348;
                        Climat.Delta_Ta = 6.80039122503844;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2A)
                    {
                        Climat.TAM = 11.8047234623016;
                        Climat.Delta_Ta = 6.51070564516131;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2C)
                    {
                        Climat.TAM = 12.9603096091483;
                        Climat.Delta_Ta = 8.33844086021509;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1B)
                    {
                        Climat.TAM = 11.2521580687831;
                        Climat.Delta_Ta = 8.36602150537632;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1C)
                    {
                        Climat.TAM = 12.3779680432881;
                        Climat.Delta_Ta = 9.06666666666662;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1A)
                    {
                        Climat.TAM = 11.5523767067759;
                        Climat.Delta_Ta = 7.17149865591396;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2D)
                    {
                        Climat.TAM = 14.2442620781064;
                        Climat.Delta_Ta = 9.13399193548389;
                    }
                    else
                    {
                        // Reached for any winter zone other than the eight listed. The message
                        // asks the user to load a *.Ray weather file first.
                        throw new InputDataException($"Vous n'avez pas choisi une zone météorologique de France métropolitaine.\nVeuillez au préalable charger votre fichier météo *.Ray");
                    }
                    break;
                // Same zone order as the class above, with each TAM exactly 2 lower.
                case E_Classe_Altitude.Entre_400m_et_800m_inclus:
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H3)
                    {
                        Climat.TAM = 13.445505968382;
                        Climat.Delta_Ta = 8.11809811827953;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2B)
                    {
                        Climat.TAM = 10.7316880440348;
                        Climat.Delta_Ta = 6.80039122503844;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2A)
                    {
                        Climat.TAM = 9.8047234623016;
                        Climat.Delta_Ta = 6.51070564516131;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2C)
                    {
                        Climat.TAM = 10.9603096091483;
                        Climat.Delta_Ta = 8.33844086021508;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1B)
                    {
                        Climat.TAM = 9.25215806878306;
                        Climat.Delta_Ta = 8.36602150537633;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1C)
                    {
                        Climat.TAM = 10.3779680432881;
                        Climat.Delta_Ta = 9.06666666666663;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1A)
                    {
                        Climat.TAM = 9.5523767067759;
                        Climat.Delta_Ta = 7.17149865591397;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2D)
                    {
                        Climat.TAM = 12.2442620781064;
                        Climat.Delta_Ta = 9.1339919354839;
                    }
                    else
                    {
                        throw new InputDataException($"Vous n'avez pas choisi une zone météorologique de France métropolitaine.\nVeuillez au préalable charger votre fichier météo *.Ray");
                    }
                    break;
                // Above 800 m each TAM is 4 below its 0 to 400 m value. For example, H1B goes from
                // 11.2521… down to 7.2521….
                case E_Classe_Altitude.Superieure_a_800m:
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H3)
                    {
                        Climat.TAM = 11.445505968382;
                        Climat.Delta_Ta = 8.11809811827953;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2B)
                    {
                        Climat.TAM = 8.73168804403481;
                        Climat.Delta_Ta = 6.80039122503841;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2A)
                    {
                        Climat.TAM = 7.8047234623016;
                        Climat.Delta_Ta = 6.51070564516131;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2C)
                    {
                        Climat.TAM = 8.96030960914832;
                        Climat.Delta_Ta = 8.33844086021507;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1B)
                    {
                        Climat.TAM = 7.25215806878307;
                        Climat.Delta_Ta = 8.36602150537634;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1C)
                    {
                        Climat.TAM = 8.37796804328809;
                        Climat.Delta_Ta = 9.06666666666663;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1A)
                    {
                        Climat.TAM = 7.55237670677591;
                        Climat.Delta_Ta = 7.17149865591398;
                    }
                    else
                    if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2D)
                    {
                        Climat.TAM = 10.2442620781064;
                        Climat.Delta_Ta = 9.13399193548389;
                    }
                    break;
            }
        }


        /// <summary>
        /// The order matters here. The inputs must be stored before SetZoneClimatique reads the
        /// department, and the zone must be set before SetTemperatureAnnuelleMoyenne branches on
        /// it. Filling Climat is left to a later SetUpClimat call.
        /// </summary>
        protected Factory_RE2020(RT_Data_Simu aRT_Data_Simu)
        {
            m_RT_Data_Simu = aRT_Data_Simu;
            SetZoneClimatique();
            SetTemperatureAnnuelleMoyenne();
        }
    }
}
