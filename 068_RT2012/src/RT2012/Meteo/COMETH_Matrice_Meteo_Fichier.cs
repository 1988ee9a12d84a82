using System.Globalization;
using System.IO;
using System.IO.Compression;

namespace RT2012.Meteo
{
    /// <summary>
    /// Reads the hourly weather of one station or Th-E group from its file embedded in RT2012.dll,
    /// RT2012.Meteo.Data.&lt;name&gt;.txt.gz: one line per hour, values separated by spaces, the
    /// first of them matrix columns 1, 2, ... (column 0 of the matrix, the hour, is the line
    /// number). The Th-BC stations shared with the RE2020 engine are its files
    /// (046_RE2020/src/Services/Meteo/Data, generate_meteo.py), the others are written by
    /// Meteo/Data/generate_meteo_rt2012.py.
    /// </summary>
    static class COMETH_Matrice_Meteo_Fichier
    {
        public static double[,] Lire(string aNom, int aNbHeures, int aNbColonnes)
        {
            double[,] lMatrice = new double[aNbHeures, aNbColonnes];
            using (Stream lFlux = typeof(COMETH_Matrice_Meteo_Fichier).Assembly.GetManifestResourceStream("RT2012.Meteo.Data." + aNom + ".txt.gz"))
            using (StreamReader lLecteur = new StreamReader(new GZipStream(lFlux, CompressionMode.Decompress)))
            {
                for (int h = 0; h < aNbHeures; h++)
                {
                    string[] lValeurs = lLecteur.ReadLine().Split(' ');
                    lMatrice[h, 0] = h;
                    for (int c = 1; c < aNbColonnes; c++)
                    {
                        lMatrice[h, c] = double.Parse(lValeurs[c - 1], CultureInfo.InvariantCulture);
                    }
                }
            }
            return lMatrice;
        }
    }
}
