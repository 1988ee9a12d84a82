/*
 * Completes the climate for Th-BC calculations. After the shared setup, the winter zone picks one
 * of eight reference weather matrices and a base temperature. Modes Th_DB and Th_DC take the
 * extreme variant of that zone's matrix, and every other mode takes the standard one. The base
 * temperature depends only on the zone family: -9 for H1A to H1C, -6 for H2A to H2D and -3 for H3.
 */
namespace RE2020.Services.Factory_Climat
{
    using RE2020.Core.Engine;
    using RE2020.Services.Meteo;


    internal class Factory_RE2020_Calcul_ThBC : Factory_RE2020
    {
        /// <summary>
        /// The constructor adds nothing, so the winter zone, TAM and Delta_Ta are already fixed by
        /// the base constructor chain when the object is returned.
        /// </summary>
        public Factory_RE2020_Calcul_ThBC(RT_Data_Simu aRT_Data_Simu) : base(aRT_Data_Simu)
        {
        }


        public override void SetUpClimat()
        {
            // This call must come first. It writes Climat.Mode, which every branch below reads to
            // choose between the extreme and standard matrix, and it throws on a bad altitude
            // class before any matrix is loaded.
            base.SetUpClimat();

            // Each branch assigns Data_Meteo from a newly created weather object, so calling
            // SetUpClimat again builds the matrix afresh rather than reusing an earlier one.
            COMETH_Matrice_Meteo mMatriceMeteo = Climat.Matrice_Meteo;
            // Zones are tested one at a time. For example, zone H2C in mode Th_DC loads
            // COMETH_Matrice_Meteo_H2c_Agen_extreme and sets Temp_Base to -6.
            if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1A)
            {
                // Only Th_DB and Th_DC select the extreme matrix; any other mode value falls
                // through to the standard one. The same test is repeated in every zone branch.
                if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_DB || Climat.Mode.Valeur == E_Mode_de_calcul.Th_DC)
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H1a_Trappes_extreme().Matrice_Meteo;
                }
                else
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H1a_Trappes().Matrice_Meteo;
                }
                ((RE2020.Core.SortieMoteur<double>)Climat.Temp_Base).Valeur = -9;
            }
            else
            if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1B)
            {
                if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_DB || Climat.Mode.Valeur == E_Mode_de_calcul.Th_DC)
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H1b_Nancy_extreme().Matrice_Meteo;
                }
                else
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H1b_Nancy().Matrice_Meteo;
                }
                ((RE2020.Core.SortieMoteur<double>)Climat.Temp_Base).Valeur = -9;
            }
            else
            if (Zone_Climatique_Th_BC == E_Zone_Climatique.H1C)
            {
                if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_DB || Climat.Mode.Valeur == E_Mode_de_calcul.Th_DC)
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H1c_Macon_extreme().Matrice_Meteo;
                }
                else
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H1c_Macon().Matrice_Meteo;
                }
                ((RE2020.Core.SortieMoteur<double>)Climat.Temp_Base).Valeur = -9;
            }
            else
            if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2A)
            {
                if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_DB || Climat.Mode.Valeur == E_Mode_de_calcul.Th_DC)
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H2a_Rennes_extreme().Matrice_Meteo;
                }
                else
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H2a_Rennes().Matrice_Meteo;
                }
                ((RE2020.Core.SortieMoteur<double>)Climat.Temp_Base).Valeur = -6;
            }
            else
            if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2B)
            {
                if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_DB || Climat.Mode.Valeur == E_Mode_de_calcul.Th_DC)
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H2b_Tours_extreme().Matrice_Meteo;
                }
                else
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H2b_Tours().Matrice_Meteo;
                }
                ((RE2020.Core.SortieMoteur<double>)Climat.Temp_Base).Valeur = -6;
            }
            else
            if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2C)
            {
                if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_DB || Climat.Mode.Valeur == E_Mode_de_calcul.Th_DC)
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H2c_Agen_extreme().Matrice_Meteo;
                }
                else
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H2c_Agen().Matrice_Meteo;
                }
                ((RE2020.Core.SortieMoteur<double>)Climat.Temp_Base).Valeur = -6;
            }
            else
            if (Zone_Climatique_Th_BC == E_Zone_Climatique.H2D)
            {
                if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_DB || Climat.Mode.Valeur == E_Mode_de_calcul.Th_DC)
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H2d_Carpentras_extreme().Matrice_Meteo;
                }
                else
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H2d_Carpentras().Matrice_Meteo;
                }
                ((RE2020.Core.SortieMoteur<double>)Climat.Temp_Base).Valeur = -6;
            }
            else
            if (Zone_Climatique_Th_BC == E_Zone_Climatique.H3)
            {
                // H3 is the only zone with a base temperature of -3.
                if (Climat.Mode.Valeur == E_Mode_de_calcul.Th_DB || Climat.Mode.Valeur == E_Mode_de_calcul.Th_DC)
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H3_Marignane_extreme().Matrice_Meteo;
                }
                else
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_H3_Marignane().Matrice_Meteo;
                }
                ((RE2020.Core.SortieMoteur<double>)Climat.Temp_Base).Valeur = -3;
            }
            else
            {
                // Any winter zone outside these eight throws here, even though the base setup has
                // already written its values into Climat.
                throw new InputDataException($"Vous n'avez pas choisi une zone météorologique de France métropolitaine.\nVeuillez au préalable charger votre fichier météo *.Ray");
            }
        }
    }
}
