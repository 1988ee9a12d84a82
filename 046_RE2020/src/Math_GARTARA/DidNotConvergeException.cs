using System;
namespace RE2020.Math_GARTARA ;

/// <summary>
/// Summary description for DidNotConvergeException.
/// </summary>
internal class DidNotConvergeException : Exception
{
  /// <summary>
  /// Carries only the message text, with no residual or iteration count.
  /// </summary>
  public DidNotConvergeException(string aText) : base(aText)
  {
  }
}
