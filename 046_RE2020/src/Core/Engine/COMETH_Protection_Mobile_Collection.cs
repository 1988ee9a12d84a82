/*
 * Collection of I_COMETH_Protection_Mobile items, built on the generic base with only a
 * parameterless constructor.
 */
namespace RE2020.Core.Engine
{
    using Debug = System.Diagnostics.Debug;
    internal class COMETH_Protection_Mobile_Collection : COMETH_Collection_Base<I_COMETH_Protection_Mobile>
    {
        public COMETH_Protection_Mobile_Collection() : base() { }
        
    }
}
