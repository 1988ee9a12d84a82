/*
 * Completes the climate for Th-E calculations. After the shared setup, the department's summer
 * group and the interior/littoral flag select one THCE2012 weather matrix, and the group alone
 * fixes Temp_Base and Eseq. The groups are tested in the same Ea, Eb, Ec, Ed order as the base, so
 * a department lands in the same group that Climat.Zone_Climatique_Ete names.
 */
namespace RE2020.Services.Factory_Climat
{
    using RE2020.Core.Engine;
    using RE2020.Services.Meteo;



    internal class Factory_RE2020_Calcul_ThE : Factory_RE2020
    {
        public E_Zone_Climatique Zone_Climatique_Th_E { get; private set; }

        public Factory_RE2020_Calcul_ThE(RT_Data_Simu aRT_Data_Simu) : base(aRT_Data_Simu)
        {
        }


        public override void SetUpClimat()
        {
            // This call must come first. It copies Zone_Ete_Int_Lit into Climat, which each branch
            // below reads, and it rejects a bad altitude class.
            base.SetUpClimat();

            COMETH_Matrice_Meteo mMatriceMeteo = Climat.Matrice_Meteo;
            // The department lists are searched directly here rather than through the zone name
            // the base stored.
            if (mDepartementDeEa.Contains((int)m_RT_Data_Simu.Departement))
            {
                // In Ea to Ec, only Interieur selects the interior matrix; any other flag value
                // loads the littoral one.
                if (Climat.Zone_Ete_Int_Lit == E_Zone_Ete.Interieur)
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ea_interieur().Matrice_Meteo;
                }
                else
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ea_littoral().Matrice_Meteo;
                }
                ((RE2020.Core.SortieMoteur<double>)Climat.Temp_Base).Valeur = 4;
                // In every group Eseq equals Temp_Base: 4 for Ea, Eb and Ec.
                Climat.Eseq = 4;
            }
            else
            if (mDepartementDeEb.Contains((int)m_RT_Data_Simu.Departement))
            {
                if (Climat.Zone_Ete_Int_Lit == E_Zone_Ete.Interieur)
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Eb_interieur().Matrice_Meteo;
                }
                else
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Eb_littoral().Matrice_Meteo;
                }
                ((RE2020.Core.SortieMoteur<double>)Climat.Temp_Base).Valeur = 4;
                Climat.Eseq = 4;
            }
            else
            if (mDepartementDeEc.Contains((int)m_RT_Data_Simu.Departement))
            {
                if (Climat.Zone_Ete_Int_Lit == E_Zone_Ete.Interieur)
                {
                    // In Ec, these five named departments take the _O interior matrix, and every
                    // other Ec department takes _E.
                    if (m_RT_Data_Simu.Departement == RT_Departement.Gers_H2c
                        || m_RT_Data_Simu.Departement == RT_Departement.Landes_H2c
                        || m_RT_Data_Simu.Departement == RT_Departement.Lot_et_Garonne_H2c
                        || m_RT_Data_Simu.Departement == RT_Departement.Pyrenees_Atlantiques_H2c
                        || m_RT_Data_Simu.Departement == RT_Departement.Tarn_et_Garonne_H2c)
                    {
                        mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ec_interieur_O().Matrice_Meteo;
                    }
                    else
                    {
                        mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ec_interieur_E().Matrice_Meteo;
                    }
                }
                else
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ec_littoral().Matrice_Meteo;
                }
                ((RE2020.Core.SortieMoteur<double>)Climat.Temp_Base).Valeur = 4;
                Climat.Eseq = 4;
            }
            else
            if (mDepartementDeEd.Contains((int)m_RT_Data_Simu.Departement))
            {
                // Ed tests Littoral first, so here any flag value other than Littoral loads the
                // interior matrix, the reverse of the Ea to Ec default.
                if (Climat.Zone_Ete_Int_Lit == E_Zone_Ete.Littoral)
                {
                    // These four named departments take the _E littoral matrix, and the rest of Ed
                    // takes the _O one.
                    if (m_RT_Data_Simu.Departement == RT_Departement.Alpes_Maritimes_H3
                        || m_RT_Data_Simu.Departement == RT_Departement.Var_H3
                        || m_RT_Data_Simu.Departement == RT_Departement.Corse_du_Sud_H3
                        || m_RT_Data_Simu.Departement == RT_Departement.Haute_Corse_H3)
                    {
                        mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ed_littoral_E().Matrice_Meteo;
                    }
                    else
                    {
                        mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ed_littoral_O().Matrice_Meteo;
                    }
                }
                else
                {
                    mMatriceMeteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ed_interieur().Matrice_Meteo;
                }
                ((RE2020.Core.SortieMoteur<double>)Climat.Temp_Base).Valeur = 3;
                // Ed is the only group with 3 for both Temp_Base and Eseq.
                Climat.Eseq = 3;
            }
            else
            {
                // Reached only after the base setup has already written its values into Climat, so
                // a caller that catches this exception is left with a partly filled climate.
                throw new InputDataException($"Vous n'avez pas choisi une zone météorologique de France métropolitaine.\nVeuillez au préalable charger votre fichier météo *.Ray");
            }
        }
    }
}
