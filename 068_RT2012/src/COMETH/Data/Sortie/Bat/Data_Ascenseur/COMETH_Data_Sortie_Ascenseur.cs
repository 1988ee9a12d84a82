
/*
 * Holds lift outputs: four energy scalars, O_Tmobh and O_Ndem, plus O_Pcab, an array with one slot
 * per simulation step. Its length is taken from Cadenceur.Duree_Simul when the object is created.
 */
namespace COMETH.Data.Sortie.Bat.Data_Ascenseur
{
    public class COMETH_Data_Sortie_Ascenseur
        : COMETH.COMETH_Data_Objet_Base
    {
        #region Constructeur

        public COMETH_Data_Sortie_Ascenseur()
        {
            this.O_Pcab = new double[Cadenceur.Duree_Simul.Valeur];
        }

        #endregion

        public double O_Eti { get; set; }
        public double O_Etm { get; set; }
        public double O_Etot { get; set; }
        public double O_Emoy { get; set; }

        public double O_Tmobh { get; set; }

        public double O_Ndem { get; set; }

        public double[] O_Pcab { get; set; }
    }
}
