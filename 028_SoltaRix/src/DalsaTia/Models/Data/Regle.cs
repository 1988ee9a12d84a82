/*
 * Gives each rule a label for GetDisplayValue; values are explicit, so Auto (0) is the default
 * value.
 */
using SoltaRix;

namespace DalsaTia.Models.Data
{
    public enum Regle
    {
        [DisplayText("Auto")]
        Auto = 0,
        [DisplayText("Hygro A")]
        HygroA = 1,
        [DisplayText("Hygro B")]
        HygroB = 2,
        [DisplayText("VMC")]
        VMC = 3,
        [DisplayText("APS 2008")]
        APS2008 = 4,
        [DisplayText("R3 2015 ART BB")]
        R32015ARTBB = 5,
    }
}
