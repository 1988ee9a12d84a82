/*
 * Heat exchanger input record holding an efficiency status, a fixed efficiency value, Ctrans and
 * Id_Gen. It has no logic or defaults of its own.
 */
namespace RE2020.Core
{
    internal class COMETH_Data_Echangeur_EG : COMETH_Data_Input_Base
    {
        public E_Statut_Efficacite_Recuperateur Statut_Efficacite_Recuperateur { get; set; }
        public double Efficacite_Echangeur_fixe { get; set; }
        public double Ctrans { get; set; }
        public int Id_Gen { get; set; }
    }
}
