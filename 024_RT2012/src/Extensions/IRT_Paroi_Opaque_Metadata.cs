/*
 * Declares a metadata contract whose only member is the read-only string DataType.
 */
namespace RT2012.Extensions
{
    internal interface IRT_Paroi_Opaque_Metadata
    {
        string DataType { get;}
    }
}
