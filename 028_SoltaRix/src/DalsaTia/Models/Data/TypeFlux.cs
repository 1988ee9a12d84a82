using SoltaRix;

namespace DalsaTia.Models.Data
{
    /// <summary>
    /// Values are 1 and 3 with no 2 or 0, so default(TypeFlux) is not a named member.
    /// </summary>
    public enum TypeFlux
    {
        [DisplayText("Simple flux")]
        SimpleFlux = 1,
        [DisplayText("Double flux")]
        DoubleFlux = 3,
    }
}
