/*
 * Reads the machine registration file, decodes each line into a name and value, and serves them
 * through an indexer on a lazily created shared instance that Refresh replaces. Decoding keeps a
 * key in _cle seeded from the password, running state in _x1A2 and _si, and an eight-word table in
 * _x1A0. Decrypt resets key and state for every line and turns each pair of characters into one
 * byte. It masks that byte with a word built by Assemble from eight Code calls, then folds the
 * result back into the key, so bytes must be decoded in order.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DBUtil
{
    public class Reg
    {
		#region fields

		private static Reg _current;
		private readonly Dictionary<string, string> _nameValues = new Dictionary<string, string>();
		private int _x1A2;
        private readonly int[] _x1A0 = new int[10];
        private readonly int[] _cle = new int[18];
        private int _si;
        

        #endregion fields

        #region constructor

        public Reg()
        {
            // Any Reg built here becomes Current, because the constructor ends by storing itself.
            // A line without a comma throws when parts[1] is read, and a repeated name keeps its
            // last value.
            var streamReader = new StreamReader(Path.Combine(Util.CommonApplicationPath, "MachReg2.dat"));
            while (!streamReader.EndOfStream)
            {
                var line = Decrypt("DECRYPTION_PASSWORD_PLACEHOLDER", streamReader.ReadLine());
                var parts = line.Split(',');
                _nameValues[parts[0]] = parts[1];
            }
            _current = this;
        }

        #endregion constructor

        #region methods
		
		public string this[string name] {
			get {
			    // Missing names give an empty string rather than throwing.
			    return !_nameValues.ContainsKey(name) ? "" : _nameValues[name];
			}
			set {
				_nameValues[name] = value;
			}
		}

        #region static

        /// <summary>
        /// Returns the current registration object, reading the machine registration file if it doesn't yet exist.
        /// </summary>
        public static Reg Current => _current ?? (_current = new Reg());

        /// <summary>
		/// Replaces the current singleton instance in order to reload the values from the machine registration file
		/// </summary>
		public static void Refresh()
		{
			_current = new Reg();
		}

		#endregion static

		#region decryption

        private void Swap(ref int a, ref int b)
        {
            int t = a;
            a = b;
            b = t;
        }
        
        private string Decrypt(string password, string s)
        {

			#region function local variables

	        int varByte = 0;
	        var chaine = "";

			#endregion function local variables

			_si = 0;
			_x1A2 = 0;
			
			//do CLE
            for (var i = 0; i < 17; i++)
                _cle[i] = 0;
            // Password characters fill slots 1 onward; slot 0 stays unused, and Assemble reads
            // only slots 1 to 16.
            for (var i = 0; i < password.Length; i++)
                _cle[i + 1] = password[i];

            //do CODE
			for (var i = 0; i < s.Length; i++) {
				int varx = s[i];
				// Two characters make one byte: for "bc", 98-97=1 shifted left 4 gives 16, and
				// 99-97=2 is added to give 18.
				if (varx - 97 >= 0) {
					varx = varx - 97;
					if (varx < 16)
						varx = varx << 4;
				}
				// For an odd-length string the last character serves as both halves of its byte.
				if (i < s.Length - 1) {
					i = i + 1;
				}
				int vary = s[i];
				if (vary - 97 >= 0) {
					vary = vary - 97;
					if (vary < 16)
						varByte = varx + vary;
				}

				int multiInt = Assemble();
				// Code's table word is masked before its +1, so the XOR of eight results can
				// exceed 16 bits; subtracting 65536 brings it back.
				if (multiInt > 65535 ) 
					multiInt = multiInt - 65536;

				// Both bytes of the 16-bit word are XORed into the output byte.
				int lsb = (multiInt >> 8) & 255;
				int hsb = multiInt & 255;

				varByte ^= lsb ^ hsb;
				// XORing each output byte into every key slot makes all later bytes depend on
				// earlier ones.
				for (int j = 1; j < 17; j++)
					_cle[j] ^= varByte;
				chaine = chaine + Convert.ToChar(varByte);
			}
			return chaine;
		}
		
		private int Assemble() {
			_x1A0[0] = (_cle[1] * 256 + _cle[2]) & 65535;
			int n = Code(0);
			// Each table word after the first chains the previous word, just updated by Code, with
			// the next pair of key slots.
			for (int i = 1; i < 8; i++) {
				_x1A0[i] = _x1A0[i - 1] ^ (_cle[2 * i + 1] * 256 + _cle[2 * i + 2]);
				n ^= Code(i);
			}
			return n;
		}
		
		private int Code(int i) {
			int ax = (_x1A2 + i) & 65535;
			int di = _x1A0[i];
			int bx = 346;
			const int cx = 20021;
			
			Swap(ref di, ref _si);
			Swap(ref di, ref ax);
			if (di != 0)
				di = (di * cx) & 65535;

			Swap(ref di, ref bx);
			// di holds 346 here after the swap, so this branch always runs, and _si ends as 346
			// times the old table word, masked to 16 bits.
			if (di != 0) {
				di = (di * _si) & 65535;
				bx = (di + bx) & 65535;
			}
			Swap(ref di, ref _si);

			di = (di * cx) & 65535;
			ax = (bx + ax) & 65535;
			di = di + 1;
			// The running value and the new table word persist into the next Code call and the
			// next byte.
			_x1A2 = ax;
			_x1A0[i] = di;
			return di ^ ax;
		}
		
		#endregion decryption
        #endregion methods
    }
}
