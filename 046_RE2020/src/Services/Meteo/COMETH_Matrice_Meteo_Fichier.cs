using System.Globalization;
using System.IO;
using System.IO.Compression;

namespace RE2020.Services.Meteo;

/// <summary>
/// Reads the hourly weather of one zone from its embedded file Data/&lt;zone&gt;.txt.gz (written by
/// Data/generate_meteo.py): 8760 lines, matrix columns 1 to 9 of the standard year, then columns
/// 1, 2 and 5 of the extreme year. Column 0 of the matrix is the hour.
/// </summary>
internal static class COMETH_Matrice_Meteo_Fichier
{
    public static double[,] Lire(string aZone, bool aIsExtreme)
    {
        double[,] lMatrice = new double[8760, 10];
        using (Stream lFlux = typeof(COMETH_Matrice_Meteo_Fichier).Assembly.GetManifestResourceStream("RE2020.Services.Meteo.Data." + aZone + ".txt.gz"))
        using (StreamReader lLecteur = new StreamReader(new GZipStream(lFlux, CompressionMode.Decompress)))
        {
            for (int h = 0; h < 8760; h++)
            {
                string[] lValeurs = lLecteur.ReadLine().Split(' ');
                lMatrice[h, 0] = h;
                for (int c = 1; c < 10; c++)
                {
                    lMatrice[h, c] = double.Parse(lValeurs[c - 1], CultureInfo.InvariantCulture);
                }
                if (aIsExtreme)
                {
                    lMatrice[h, 1] = double.Parse(lValeurs[9], CultureInfo.InvariantCulture);
                    lMatrice[h, 2] = double.Parse(lValeurs[10], CultureInfo.InvariantCulture);
                    lMatrice[h, 5] = double.Parse(lValeurs[11], CultureInfo.InvariantCulture);
                }
            }
        }
        return lMatrice;
    }
}
