/*
 * Generic wrapper that exposes one read-only value of type T, named Valeur.
 */
namespace RE2020.Extensions
{
    public interface ISortieMoteur<T>
    {
        T Valeur { get; }
    }
}
