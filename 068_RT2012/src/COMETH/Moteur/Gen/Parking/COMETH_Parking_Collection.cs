#region

using COMETH.Data;
using RT2012.Extensions;

#endregion

namespace COMETH.Moteur.Gen.Parking
{
    /// <summary>
    /// Cette classe permet de stocker les parkings. 
    /// Cette classe herite de la classe COMETH_Collection_Base.
    /// </summary>
    public class COMETH_Parking_Collection : COMETH_Collection_Base<COMETH_Parking>
    {
    }
}
