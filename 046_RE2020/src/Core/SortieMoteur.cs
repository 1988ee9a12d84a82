/*
 * Holds one T value, settable only within the assembly.
 */
namespace RE2020.Core
{
    internal class SortieMoteur<T> : ISortieMoteur<T>
    {
        public T Valeur { get; internal set;}

    }
}
