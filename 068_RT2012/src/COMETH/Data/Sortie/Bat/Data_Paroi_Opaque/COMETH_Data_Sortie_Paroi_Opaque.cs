
/*
 * Holds one scalar output for an opaque wall, O_Bther, and allocates no per-step array.
 */
namespace COMETH.Data.Sortie.Bat.Data_Paroi_Opaque
{
    public class COMETH_Data_Sortie_Paroi_Opaque
        : COMETH.COMETH_Data_Objet_Base
    {
        public COMETH_Data_Sortie_Paroi_Opaque()
        {
            int aDuree_Simul = Cadenceur.Duree_Simul.Valeur;
        }
        public double O_Bther { get; set; }
    }
}
