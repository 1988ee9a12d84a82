/*
 * Metadata contract whose only member is a read-only DataType string.
 */
using COMETH.Moteur;


namespace RE2020
{
    public interface IMoteur_Distribution_Rafraichissement_Direct_Extension_Metadata
    {
        string DataType { get; }
    }
}
