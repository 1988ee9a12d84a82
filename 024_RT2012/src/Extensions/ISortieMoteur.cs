/*
 * Generic engine output wrapper exposing one read-only Valeur of type T.
 */
namespace RT2012.Extensions
{
    public interface ISortieMoteur<T>
    {
        T Valeur { get;}
    }
}
