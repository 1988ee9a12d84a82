/*
 * Declares an observer contract with an Init call and an UpdateValues call that receives two ints,
 * aTsimul and aDureeSimul.
 */
namespace RE2020.Core.Engine
{
    internal interface ICadenceurObserver
    {
        void UpdateValues(int aTsimul, int aDureeSimul);

        void Init();
    }
}
