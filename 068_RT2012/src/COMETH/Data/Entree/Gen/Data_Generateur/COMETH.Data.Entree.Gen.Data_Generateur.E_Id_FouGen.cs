using COMETH.Data.Entree.Gen;

namespace COMETH.Data.Entree.Gen.Data_Generateur
{
    }
