/*
 * No explicit values, so members are numbered 0 to 5 in declaration order and
 * default(TypeAquacosy) is L100.
 */
namespace SoltaRix
{
    public enum TypeAquacosy
    {
        [DisplayText("100L")]
        L100,
        [DisplayText("185L")]
        L185,
        [DisplayText("Sans")]
        Sans,
        [DisplayText("200L")]
        L200,
        [DisplayText("Aucun")]
        Aucun,
        [DisplayText("Collectif")]
        Collectif
    }
}
