/*
 * Completes the climate setup for the Th-BC calculation by choosing a reference weather matrix and
 * base temperature from the winter zone that the base factory computed. SetUpClimat runs the
 * shared setup first, because the H3 branch reads Climat.Mode, which that setup writes.
 */
using RT2012.Entree.Eex;
using RT2012.Extensions;
using RT2012.Extensions.Enums;
using COMETH;
using RT2012.Meteo;

namespace RT2012.Factory_Climat.RT2012
{
    using COMETH.Moteur.Eex.Meteo;

    /// <summary>
    /// Factory for the Th-BC path. It adds nothing to construction, so the zone and the temperature
    /// table come from the base constructor.
    /// </summary>
    class Factory_RT2012_Calcul_ThBC : Factory_RT2012
    {
        #region Constructor
        public Factory_RT2012_Calcul_ThBC(RT_Data_Simu aRT_Data_Simu)
            : base(aRT_Data_Simu)
        {
        }
        #endregion Constructor
        /// <summary>
        /// Each zone builds a new weather object and puts its Matrice_Meteo into the matrix held by
        /// Climat as Data_Meteo. Base temperatures step by zone family: H1A, H1B and H1C use -9,
        /// the four H2 zones use -6, and H3 uses -3. Any other zone throws an InputDataException.
        /// </summary>
        public override void SetUpClimat()
        {
            base.SetUpClimat();

            COMETH_Matrice_Meteo lMatrice_Meteo = Climat.Matrice_Meteo;

            if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1A)
            {
                lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THC2012_78621001_Trappes().Matrice_Meteo;
                ((COMETH.SortieMoteur<double>)Climat.Temp_Base).Valeur = -9;
            }
            else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1B)
            {
                lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THC2012_54526001_Nancy().Matrice_Meteo;
                ((COMETH.SortieMoteur<double>)Climat.Temp_Base).Valeur = -9;
            }
            else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1C)
            {
                lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THC2012_71105001_Macon().Matrice_Meteo;
                ((COMETH.SortieMoteur<double>)Climat.Temp_Base).Valeur = -9;
            }
            else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2A)
            {
                lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THC2012_35202001_Rennes().Matrice_Meteo;
                ((COMETH.SortieMoteur<double>)Climat.Temp_Base).Valeur = -6;
            }
            else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2B)
            {
                lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THC2012_17306004_La_Rochelle().Matrice_Meteo;
                ((COMETH.SortieMoteur<double>)Climat.Temp_Base).Valeur = -6;
            }
            else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2C)
            {
                lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THC2012_47091001_Agen().Matrice_Meteo;
                ((COMETH.SortieMoteur<double>)Climat.Temp_Base).Valeur = -6;
            }
            else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2D)
            {
                lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THC2012_84031001_Carpentras().Matrice_Meteo;
                ((COMETH.SortieMoteur<double>)Climat.Temp_Base).Valeur = -6;
            }
            else if (Zone_Climatique_Th_BC == E_Zone_Climatique.H3)
            {
                // H3 is the only zone that depends on the mode. CalculD and CalculD_CE1 load the
                // Bouches-du-Rhône matrix, and every other mode loads the Nice one; the base
                // temperature is -3 either way.
                if (Climat.Mode.Valeur == E_Mode_de_calcul.CalculD || Climat.Mode.Valeur == E_Mode_de_calcul.CalculD_CE1)
                {
                    // Marseille
                    lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THC2012_13054001_Bouches_du_Rhone().Matrice_Meteo;
                }
                else
                {
                    // H3 (Nice)
                    lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THC2012_6088001_Nice().Matrice_Meteo;
                }
                ((COMETH.SortieMoteur<double>)Climat.Temp_Base).Valeur = -3;
            }
            else throw new InputDataException("Vous n'avez pas choisi une zone météorologique de France métropolitaine.\nVeuillez au préalable charger votre fichier météo *.Ray");

        }
    }
}
