/*
 * Minimal data contract for a buffer space: read-only Index and Name.
 */
using System;

namespace RT2012.Extensions.EspaceTampon
{
  public interface IRT_Data_Espace_Tampon
  {
    int Index { get;}
    string Name { get;}
  }
}
