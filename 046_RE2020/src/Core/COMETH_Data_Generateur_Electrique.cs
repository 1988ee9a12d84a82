/*
 * Electric generator tagged "generateur". It declares its own Id_Saisonnier_ECS, which hides the
 * base property and stores its value separately.
 */
namespace RE2020.Core
{
    internal class COMETH_Data_Generateur_Electrique : COMETH_Data_Generateur
    {
        public E_Id_Saisonnier_ECS Id_Saisonnier_ECS { get; set; } = E_Id_Saisonnier_ECS.Annuel;

        public COMETH_Data_Generateur_Electrique()
        {
            m_Name = "generateur";
        }
    }
}
