// Stand-in for the results viewer DBResults.exe, which is not in the tree. The simulation manager
// starts it as: DBResults.exe "<results file>"... "<notify file>". This stand-in reads each results
// file (.drb, .eso, .htm), writes the notify file once they are read (the manager then removes
// its temporary copies) and shows a window listing what it opened. It draws no results.
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace DBResults
{
    static class Program
    {
        [STAThread]
        static void Main(string[] args)
        {
            var list = new ListBox { Dock = DockStyle.Fill };
            foreach (var file in args.Take(args.Length - 1))
            {
                list.Items.Add(Path.GetFileName(file) + ": " + File.ReadAllLines(file).Length + " lines");
            }
            if (args.Length > 0)
            {
                File.WriteAllText(args[args.Length - 1], "");
            }
            var form = new Form { Text = "DBResults", Width = 500, Height = 300 };
            form.Controls.Add(list);
            Application.Run(form);
        }
    }
}
