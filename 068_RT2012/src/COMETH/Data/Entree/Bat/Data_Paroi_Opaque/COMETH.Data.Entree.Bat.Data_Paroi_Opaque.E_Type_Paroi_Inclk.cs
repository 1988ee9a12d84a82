using COMETH.Data.Entree.Bat;

namespace COMETH.Data.Entree.Bat.Data_Paroi_Opaque
{
    }
