/*
 * Three tolerance kinds, implicitly numbered 0 to 2.
 */
namespace RE2020.Math_GARTARA
{
    internal enum E_TypeDeTolerance
    {
        DifferenceRelative,

        NormeUn,

        MinNormeUnDiffRel
    }
}
