using RE2020.Core.Engine;

namespace RE2020.Core
{
    /// <summary>
    /// Description of COMETH_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage.
    /// </summary>
    internal class COMETH_Data_Generateur_Thermodynamique_Hybride_Sans_Stockage : COMETH_Data_Generateur
    {
        /// <summary>
        /// No constructor is declared here, so these three sub-generator references start as null.
        /// The class keeps heating (Ch) and cooling (Fr) data side by side, and each public Ch
        /// member has an Fr twin of the same type, so a change on one side usually needs the mirror
        /// change.
        /// </summary>
        private COMETH_Data_Generateur_Thermodynamique_Elec_Reversible m_Generateur_Thermo_Reversible;

        private COMETH_Data_Generateur_Thermodynamique_Elec_Chauffage m_Generateur_Thermo_Chauffage;

        private COMETH_Data_Generateur_Thermodynamique_Elec_Refroidissement m_Generateur_Thermo_Refroidissement;

        /// <summary>
        /// The cooling value m_Theta_Aval_Air_Eau_Fr is typed with the heating enum
        /// E_Temperatures_Aval_Air_Eau_Ch, so both draw from the same set of members.
        /// </summary>
        private E_Temperatures_Aval_Air_Eau_Ch m_Theta_Aval_Air_Eau_Ch;

        private E_Temperatures_Aval_Air_Eau_Ch m_Theta_Aval_Air_Eau_Fr;

        /// <summary>
        /// The cooling value m_Theta_Amont_Air_Eau_Fr likewise uses the heating enum
        /// E_Temperatures_Amont_Air_Eau_Ch.
        /// </summary>
        private E_Temperatures_Amont_Air_Eau_Ch m_Theta_Amont_Air_Eau_Ch;

        private E_Temperatures_Amont_Air_Eau_Ch m_Theta_Amont_Air_Eau_Fr;

        #region debut

        /// <summary>
        /// Existe_Valeur_Certifiee_Ch
        /// </summary>
        public E_Existe_Valeur_Certifiee Statut_Donnee_Ch;

        /// <summary>
        /// Existe_Valeur_Certifiee_Fr
        /// </summary>
        public E_Existe_Valeur_Certifiee Statut_Donnee_Fr;

        /// <summary>
        /// Matrice_Courbe_Rdt_Ch
        /// </summary>
        public double[,] m_COR_Ch;

        /// <summary>
        /// Matrice_COP
        /// </summary>
        public double[,] COP;

        /// <summary>
        /// Matrice_Pabs_Ch
        /// </summary>
        public double[,] Pabs_Ch;

        /// <summary>
        /// Statut_Val_Pivot_Ch
        /// </summary>
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Ch;

        /// <summary>
        /// Val_COP
        /// </summary>
        public double Val_COP;

        /// <summary>
        /// Val_Pabs_Ch
        /// </summary>
        public double Val_Pabs_Ch;

        /// <summary>
        /// Matrice_Courbe_Rdt_Fr
        /// </summary>
        public double[,] m_COR_Fr;

        /// <summary>
        /// Matrice_EER
        /// </summary>
        public double[,] EER;

        /// <summary>
        /// Matrice_Pabs_Fr
        /// </summary>
        public double[,] Pabs_Fr;

        /// <summary>
        /// Statut_Val_Pivot_Fr
        /// </summary>
        public RT_Valeur_Declaree_Defaut Statut_Val_Pivot_Fr;

        /// <summary>
        /// Val_COP_Fr
        /// </summary>
        public double Val_COP_Fr;

        /// <summary>
        /// Val_Pabs_Fr
        /// </summary>
        public double Val_Pabs_Fr;

        /// <summary>
        /// Lim_Theta_Ch
        /// </summary>
        public E_Lim_T Lim_Theta_Ch;

        /// <summary>
        /// Lim_Theta_Fr
        /// </summary>
        public E_Lim_T Lim_Theta_Fr;

        /// <summary>
        /// Max_Av_Ch
        /// </summary>
        public double m_Theta_Max_Av_Ch;

        /// <summary>
        ///Max_Av_Fr
        /// </summary>
        public double m_Theta_Max_Av_Fr;

        /// <summary>
        /// Min_Am_Ch
        /// </summary>
        public double m_Theta_Min_Am_Ch;

        /// <summary>
        ///  Min_Am_Fr
        /// </summary>
        public double m_Theta_Min_Am_Fr;

        /// <summary>
        /// Statut_Fonct_Fart_Ch
        /// </summary>
        public RT_Valeur_Declaree_Defaut m_Statut_Fonct_Fart_Ch;

        /// <summary>
        /// Statut_Part_Fr
        /// </summary>
        public RT_Valeur_Declaree_Defaut m_Statut_Fonct_Part_Fr;

        /// <summary>
        /// Fonctionnement_Compresseur_Ch
        /// </summary>
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Ch;

        /// <summary>
        /// Fonctionnement_Compresseur_Fr
        /// </summary>
        public E_Fonctionnement_Compresseur Fonctionnement_Compresseur_Fr;


        /// <summary>
        /// Statut_Fonctionnement_Continu_Ch
        /// </summary>
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Ch;

        /// <summary>
        /// Statut_Fonctionnement_Continu_Fr
        /// </summary>
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Fonctionnement_Continu_Fr;

        /// <summary>
        /// CCP_LRcontmin_Ch
        /// </summary>
        public double CCP_LRcontmin_Ch;

        /// <summary>
        /// CCP_LRcontmin_Fr
        /// </summary>
        public double CCP_LRcontmin_Fr;

        /// <summary>
        /// LRcontmin_Ch
        /// </summary>
        public double LRcontmin_Ch;

        /// <summary>
        /// LRcontmin_Fr
        /// </summary>
        public double LRcontmin_Fr;

        /// <summary>
        /// Statut_Taux_Ch
        /// </summary>
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Ch;

        /// <summary>
        ///  Statut_Taux_Fr
        /// </summary>
        public E_Valeur_Certifie_Justifiee_Defaut Statut_Taux_Fr;

        /// <summary>
        /// Taux_Ch
        /// </summary>
        public double Taux_Ch;

        /// <summary>
        /// Taux_Fr
        /// </summary>
        public double Taux_Fr;
        #endregion
    }
}
