namespace COMETH.Data.Sortie.Pv.Data_Onduleur
{

}
