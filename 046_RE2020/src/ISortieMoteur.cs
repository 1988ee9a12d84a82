/*
 * Exposes a single read-only value of any type T.
 */
namespace RE2020
{
    public interface ISortieMoteur<T>
    {
        T Valeur { get; }
    }
}
