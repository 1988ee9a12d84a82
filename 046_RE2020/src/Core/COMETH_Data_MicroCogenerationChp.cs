using RE2020.Core.Engine;
using System.Linq;

namespace RE2020.Core
{
    /// <summary>
    /// Description of COMETH_Data_MicroCogenerationChp
    /// </summary>
    internal class COMETH_Data_MicroCogenerationChp : COMETH_Data_Generateur
    {
        #region Save data from CalcBC
        /// <summary>
        /// Pouvoir calorifique inférieur du combustible à 15-15
        /// </summary>
        public double PCSI { get; internal set; }

        /// <summary>
        /// Coefficient de correction du rendement éléctrique
        /// </summary>
        public double CoefCorrRendementElec { get; internal set; }

        /// <summary>
        /// Coefficient de correction du rendement thermique
        /// </summary>
        public double CoefCorrRendementTh { get; internal set; }

        /// <summary>
        /// Température amont de reférence Puissance utile
        /// </summary>
        public double ThetaAvalRefChp { get; internal set; }
        
        /// <summary>
        ///  Température amont de reférence Puissance utile supérieure à Pth chp min
        /// </summary>
        public double ThetaAvalRefChpSup { get; internal set; }
        
        /// <summary>
        /// Facteur de compression isentropique Fpa = 1,1415^((Gamma_0-1)/Gamma_0)*((Gamma_0/(Gamma_0-0.4)))^0.5. 
        /// Gamma_0 est le coefficient adiabatique des gaz parfaits (Cp/Cv) à l'aspiration, 1,15 en valeur par défaut.
        /// </summary>
        public double Fpa { get; internal set; }

        /// <summary>
        ///  Puissance utile thermique à 100% pour Pth chp supérieur à Pth chp min
        /// </summary>
        public double RendThChpSup { get; set; }

        /// <summary>
        ///  Puissance utile electrique à 100% pour Pth chp supérieur à Pth chp min
        /// </summary>
        public double RendElChpSup { get; set; }

        /// <summary>
        ///  Rendement Th à 100% 
        /// </summary>
        public double RendThChp { get; set; }

        /// <summary>
        /// Rendement El à 100%
        /// </summary>
        public double RendElChp { get; set; }
        
        /// <summary>
        /// Fluctuation de puissance
        /// </summary>
        public double PhiStab { get; set; }
        
        /// <summary>
        /// Puissance thermique absorbée à 100% pour Pth chp supérieur à Pth chp min 
        /// </summary>
        public double PthChpSup { get; internal set; }

        /// <summary>
        /// Puissance utile thermique à 100% 
        /// </summary>
        public double PthCHP { get; set; }

        /// <summary>
        /// Puissance utile thermique à 0% 
        /// </summary>
        public double PthCHPmin { get; internal set; }

        /// <summary>
        /// Puissance  CHP maintenu au  minimum
        /// </summary>
        public double Pveilleuse { get; internal set; }
        
        /// <summary>
        /// Puissance élec régulation/commande du chp à Pth min 
        /// </summary>
        public double PwAuxVeille { get; internal set; }
        
        /// <summary>
        /// Puissance élec régulation/commande du chp à Pth nominale  
        /// </summary>
        public double PwAuxChp { get; set; }
        
        /// <summary>
        /// Puissance élec régulation/commande du chp à Pth supérieur à Pth chp min 
        /// </summary>
        public double PwAuxChpSup { get; internal set; }
        
        /// <summary>
        /// Si 1 : bruleur d'appoint ; Si -1 pas de bruleur d'appoint
        /// </summary>
        public bool AppointBruleur { get; internal set; }

        /// <summary>
        ///  chp 100 sup 100 Puissance utile electrique
        /// </summary>
        public E_Statut_chp100sup100 Statut_chp100sup100 { get; set; }

        /// <summary>
        ///  Puissance utile electrique à 0% pour Pth chp supérieur à Pth chp min
        /// </summary>
        public E_Statut_chp100sup0 Statut_chp100sup0 { get; set; }

        /// <summary>
        ///  Statut pour Pth chp supérieur à Pth chp min
        /// </summary>
        public E_Statut_Pth_chp_min Statut_Pth_chp_min { get; set; }

        /// <summary>
        ///  Statut Fluctuation de puissance
        /// </summary>
        public E_Statut_Phi_th_stab_30 Statut_Phi_th_stab_30 { get; set; }

        /// <summary>
        ///  Statut Puissance thermique absorbée 
        /// </summary>
        public E_Statut_Pw_aux_veille Statut_Pw_aux_veille { get; set; }

        #endregion
    }
}
