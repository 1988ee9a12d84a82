using System;
namespace RE2020.Math_GARTARA;

	/// <summary>
	/// Summary description for ConvergenceIsStalledException.
	/// </summary>
	internal class ConvergenceIsStalledException : Exception
	{
		/// <summary>
		/// Carries only a message; no iteration state is attached.
		/// </summary>
		public ConvergenceIsStalledException(string aText) : base(aText)
  {
  }
	}
