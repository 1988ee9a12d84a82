/*
 * Typed collection of lighting objects with no behaviour of its own.
 */
namespace RE2020.Core.Engine
{
    class COMETH_Eclairage_Collection : COMETH_Collection_Base<COMETH_Eclairage>
    {
        public COMETH_Eclairage_Collection() : base()
        { }

    }
}
