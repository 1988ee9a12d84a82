namespace COMETH.Moteur.Ecl.Eclairage
{

    }
