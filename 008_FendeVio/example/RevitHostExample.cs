// Does the Revit host's part for a SyraTix add-in, and no more: loads the add-in named by its .addin
// manifest, calls OnStartup, opens a document, presses the add-in's ribbon button (runs the command
// class its PushButtonData names), confirms the export settings dialog as a user would, and reports
// the Result.
// Usage: RevitHostExample <manifest.addin> <document (.gbxml model or .rfa family)> [Revit version]
using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

static class RevitHostExample
{
    [STAThread]
    static int Main(string[] args)
    {
        string manifest = Path.GetFullPath(args[0]);
        XElement addIn = XDocument.Load(manifest).Root.Element("AddIn");
        Assembly assembly = Assembly.LoadFrom(Path.Combine(Path.GetDirectoryName(manifest), (string)addIn.Element("Assembly")));
        var application = (IExternalApplication)assembly.CreateInstance((string)addIn.Element("FullClassName"));
        var controlledApplication = new UIControlledApplication();
        Console.WriteLine("OnStartup: " + application.OnStartup(controlledApplication));
        RibbonPanel panel = controlledApplication.Panels[0];
        var button = (PushButton)panel.Items[0];
        Console.WriteLine("Panel '" + panel.Name + "', button '" + button.Data.Text + "' (" + button.ToolTip + ") runs " + button.Data.ClassName);

        var uiApplication = new UIApplication(new Autodesk.Revit.ApplicationServices.Application(args.Length > 2 ? args[2] : "2015"));
        uiApplication.OpenAndActivateDocument(Path.GetFullPath(args[1]));
        var command = (IExternalCommand)Assembly.LoadFrom(button.Data.AssemblyName).CreateInstance(button.Data.ClassName);
        // The user's part: press OK in the export settings dialog once it is shown.
        var timer = new Timer { Interval = 1000 };
        timer.Tick += (sender, e) =>
        {
            foreach (Form form in new System.Collections.ArrayList(Application.OpenForms))
            {
                (form.AcceptButton as Button)?.PerformClick();
            }
        };
        timer.Start();
        string message = "";
        Result result = command.Execute(new ExternalCommandData(uiApplication), ref message, new ElementSet());
        timer.Stop();
        Console.WriteLine("Export: " + result + (message != "" ? " - " + message : ""));
        application.OnShutdown(controlledApplication);
        return result == Result.Succeeded ? 0 : 1;
    }
}
