/*
 * Casts each ArrayList element into a new List<T>; null gives null, and a wrong element type
 * throws.
 */
using System.Collections.Generic;
using System.Collections;

namespace GlaserControl
{
	public static class ExtensionMethods {
		public static List<T> ToList<T>(this ArrayList al) {
			if (al == null) {
				return null;
			}
			var l = new List<T>();
			foreach (object a in al) {
				l.Add((T)a);
			}
			return l;
		}
	}	
}
