using RT2012.Extensions;

namespace COMETH.Moteur.Gen.Source_Amont
{
    /// <summary>
    /// Upstream sources (source amont) run by the generation's regulation before its generators:
    /// the collection COMETH_Gestion_Regulation_Generation creates and walks each hour.
    /// </summary>
    public class COMETH_Source_Amont_Collection : COMETH_Collection_Base<IMoteur_Source_Amont>
    {
    }
}
