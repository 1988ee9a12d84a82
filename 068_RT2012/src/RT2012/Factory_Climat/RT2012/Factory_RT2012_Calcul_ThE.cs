/*
 * Completes the climate setup for the Th-E calculation, where the weather matrix follows the
 * summer zone instead of the winter zone. After the shared setup, the department is tested against
 * the Ea, Eb, Ec and Ed lists in that order. The interior or littoral flag, and for Ec and Ed a
 * few named departments, then select one weather matrix. Base temperature and Eseq are set
 * together from the summer zone, and a department found in no list throws.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RT2012.Meteo;
using RT2012.Entree.Eex;
using RT2012.Extensions;
using COMETH.Moteur.Eex.Meteo;
using RT2012.Extensions.Enums;
using COMETH;

namespace RT2012.Factory_Climat.RT2012
{
    class Factory_RT2012_Calcul_ThE : Factory_RT2012
    {
        public Factory_RT2012_Calcul_ThE(RT_Data_Simu aRT_Data_Simu)
            : base(aRT_Data_Simu)
        {
        }
        #region Attributes
        public E_Zone_Climatique Zone_Climatique_Th_E { get; private set; }

        #endregion Attributes

        /// <summary>
        /// Needs base.SetUpClimat first, because the branches read Climat.Zone_Ete_Int_Lit, which
        /// the base copies from the input. The list tests follow the same order used to build
        /// Zone_Climatique_Ete, so the matrix chosen here agrees with that name.
        /// </summary>
        public override void SetUpClimat()
        {
            base.SetUpClimat();

            // In the branches below, the unbraced if/else pairs nest. In Ec and Ed the first else
            // belongs to the department test and the second to the interior or littoral test, so
            // adding braces around a single statement would change which file is picked. Ea, Eb
            // and Ec test for Interieur, so any other flag value takes the littoral file; Ed tests
            // for Littoral, so any other value takes the interior file.
            COMETH_Matrice_Meteo lMatrice_Meteo = Climat.Matrice_Meteo;
            // Construction de la météo
            if (mDepartementDeEa.Contains((int)m_RT_Data_Simu.Departement))
            {
                // Zone Ea
                if (Climat.Zone_Ete_Int_Lit == E_Zone_Ete.Interieur)
                    lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ea_interieur().Matrice_Meteo;
                else
                    lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ea_littoral().Matrice_Meteo;
                ((COMETH.SortieMoteur<double>)Climat.Temp_Base).Valeur = 4;
                // In every branch, Temp_Base and Eseq carry the same number.
                Climat.Eseq = 4.0;
            }
            else if (mDepartementDeEb.Contains((int)m_RT_Data_Simu.Departement))
            {
                // Zone Eb
                if (Climat.Zone_Ete_Int_Lit == E_Zone_Ete.Interieur)
                    lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Eb_interieur().Matrice_Meteo;
                else
                    lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Eb_littoral().Matrice_Meteo;
                ((COMETH.SortieMoteur<double>)Climat.Temp_Base).Valeur = 4;
                Climat.Eseq = 4.0;
            }
            else if (mDepartementDeEc.Contains((int)m_RT_Data_Simu.Departement))
            {
                // Zone Ec
                if (Climat.Zone_Ete_Int_Lit == E_Zone_Ete.Interieur)
                    if (m_RT_Data_Simu.Departement == RT_Departement.Gers_H2c ||
                        m_RT_Data_Simu.Departement == RT_Departement.Landes_H2c ||
                        m_RT_Data_Simu.Departement == RT_Departement.Lot_et_Garonne_H2c ||
                        m_RT_Data_Simu.Departement == RT_Departement.Pyrenees_Atlantiques_H2c ||
                        m_RT_Data_Simu.Departement == RT_Departement.Tarn_et_Garonne_H2c)
                        lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ec_interieur_O().Matrice_Meteo;
                    else
                        lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ec_interieur_E().Matrice_Meteo;
                else
                    lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ec_littoral().Matrice_Meteo;
                ((COMETH.SortieMoteur<double>)Climat.Temp_Base).Valeur = 4;
                Climat.Eseq = 4.0;
            }
            else if (mDepartementDeEd.Contains((int)m_RT_Data_Simu.Departement))
            {
                // Zone Ed
                if (Climat.Zone_Ete_Int_Lit == E_Zone_Ete.Littoral)
                    if (m_RT_Data_Simu.Departement == RT_Departement.Alpes_Maritimes_H3d ||
                        m_RT_Data_Simu.Departement == RT_Departement.Var_H3 ||
                        m_RT_Data_Simu.Departement == RT_Departement.Corse_du_Sud_H3 ||
                        m_RT_Data_Simu.Departement == RT_Departement.Haute_Corse_H3)
                        lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ed_littoral_E().Matrice_Meteo;
                    else
                        lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ed_littoral_O().Matrice_Meteo;
                else
                    lMatrice_Meteo.Data_Meteo = new COMETH_Matrice_Meteo_THCE2012_Ed_interieur().Matrice_Meteo;
                ((COMETH.SortieMoteur<double>)Climat.Temp_Base).Valeur = 3;
                // Ed is the only summer zone that uses 3 instead of 4 for both values.
                Climat.Eseq = 3.0;
            }
            else throw new InputDataException("Vous n'avez pas choisi une zone météorologique de France métropolitaine.\nVeuillez au préalable charger votre fichier météo *.Ray");
        }
    }
}
