/*
 * Declares one method that returns a map from types to strings.
 */
using System;
using System.Collections.Generic;

namespace RentaRo
{
    public interface IRentaRo_Collection
    {
        Dictionary<Type, string> GetCollectionTypes();
    }
}
