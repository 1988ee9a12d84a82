using System;
using System.Windows.Forms;
using Caissons;
using TelviLin;

namespace TelviLinExample
{
    /// <summary>
    /// Opens the building dialog the way the program does: one CaissonsMain for the calculations,
    /// a Calculs holding two dwelling types, FormBatiment with Aquacosy on.
    /// TelviLinExample.exe [Auto|HygroA|HygroB] [noaquacosy]
    /// When the dialog is validated, prints the dwelling types it leaves.
    /// </summary>
    static class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            Application.EnableVisualStyles();
            Calculs.caissonsMain = new CaissonsMain();
            var calculs = new Calculs { typeVentilation = args.Length > 0 ? args[0] : "HygroB" };
            calculs.logements.Add(new LogementSimple { typeHabitation = "T2", nbSdb = 1, nbWc = 1, nbLogements = 4, aquacosy = "100L" });
            calculs.logements.Add(new LogementSimple { typeHabitation = "T3", nbSdb = 1, nbWc = 1, nbLogements = 6, aquacosy = "200L" });
            bool aquacosy = !(args.Length > 1 && args[1] == "noaquacosy");

            var form = new FormBatiment(aquacosy) { calculs = calculs };
            DialogResult r = form.ShowDialog();
            Console.WriteLine("Dialog: {0}", r);
            foreach (LogementSimple l in calculs.logements)
                Console.WriteLine("  {0} ({1}): {2} dwelling(s), {3} bathroom(s), {4} WC, {5} shower room(s), {6} bathroom(s) with WC, Aquacosy {7}",
                    l.typeHabitation, l.code, l.nbLogements, l.nbSdb, l.nbWc, l.nbSalleEau, l.nbSdbWc, l.aquacosy);
            return r == DialogResult.OK ? 0 : 1;
        }
    }
}
