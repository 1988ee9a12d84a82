using SoltaRix;

namespace DalsaTia.Models.Data
{
    /// <summary>
    /// Numeric values may be stored or compared, so keep 0, 1 and 2 unchanged.
    /// </summary>
    public enum Regle
    {
        [DisplayText("Auto")]
        Auto = 0,
        [DisplayText("Hygro A")]
        HygroA = 1,
        [DisplayText("Hygro B")]
        HygroB = 2,
    }
}
