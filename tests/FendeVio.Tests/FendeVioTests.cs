/*
 * Checks the Revit 2014 add-in: its ribbon panel and button, its refusal of family documents, and
 * that cancelling the export wizard writes no settings file. Each test points the registry's
 * install Path at the output folder and restores the earlier value on disposal. Export opens a
 * document and runs the command with a fresh application, as Revit would call it.
 */
using System;
using System.IO;
using System.Windows.Forms;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using FendeVio;
using Microsoft.Win32;
using Xunit;

public class FendeVioTests : IDisposable
{
    private static readonly string Folder = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar);
    private readonly object _installPath = Registry.LocalMachine.CreateSubKey(@"Software\SyraTix\Init").GetValue("Path");

    public FendeVioTests()
    {
        Registry.LocalMachine.CreateSubKey(@"Software\SyraTix\Init").SetValue("Path", Folder);
    }

    /// <summary>Puts back the install folder that the machine's registry named before the test.</summary>
    public void Dispose()
    {
        if (_installPath != null)
        {
            Registry.LocalMachine.CreateSubKey(@"Software\SyraTix\Init").SetValue("Path", _installPath);
        }
    }

    private static Result Export(string document, out string message)
    {
        var application = new UIApplication(new Autodesk.Revit.ApplicationServices.Application("2014"));
        application.OpenAndActivateDocument(document);
        message = "";
        // The message comes back through the ref parameter, starting from "" so an untouched
        // message reads empty.
        return new ExportCmd().Execute(new ExternalCommandData(application), ref message, new ElementSet());
    }

    [Fact]
    public void StartupAddsExportButtonForTheCommand()
    {
        var controlled = new UIControlledApplication();
        Assert.Equal(Result.Succeeded, new SyraTixPanel().OnStartup(controlled));
        var button = (PushButton)controlled.Panels[0].Items[0];
        Assert.Equal("SyraTix", controlled.Panels[0].Name);
        Assert.Equal("FendeVio.ExportCmd", button.Data.ClassName);
        Assert.Equal(typeof(ExportCmd).Assembly.Location, button.Data.AssemblyName);
        Assert.NotNull(button.LargeImage);
    }

    [Fact]
    public void FamilyDocumentIsRefused()
    {
        string message;
        Assert.Equal(Result.Failed, Export("Bracket.rfa", out message));
        Assert.Equal("Family documents can not be exported to SyraTix.", message);
    }

    [Fact]
    public void CancelledWizardWritesNothing()
    {
        string settings = Path.Combine(Path.GetTempPath(), "TwoRooms_DBXMLExport.xml");
        // Deleted first so a file from an earlier run cannot make the final check fail.
        File.Delete(settings);
        // Execute blocks while its wizard is shown. A WinForms timer on this thread keeps ticking
        // inside the dialog's message loop and clicks the cancel button of every open form each
        // 200 ms.
        var timer = new Timer { Interval = 200 };
        timer.Tick += (sender, e) =>
        {
            // The open forms are copied first, because clicking cancel closes forms and changes
            // the collection being looped over.
            foreach (Form form in new System.Collections.ArrayList(Application.OpenForms))
            {
                (form.CancelButton as Button)?.PerformClick();
            }
        };
        timer.Start();
        string message;
        Result result = Export(Path.Combine(Folder, "TwoRooms.gbxml"), out message);
        timer.Stop();
        Assert.Equal(Result.Failed, result);
        // No settings file named after the document may exist in the temp folder after cancelling.
        Assert.False(File.Exists(settings));
    }
}
