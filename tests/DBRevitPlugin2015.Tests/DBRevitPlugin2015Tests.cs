/*
 * Checks the Revit 2015 add-in's ribbon startup and its export command through the Revit API
 * types. Each test points the machine registry's install Path value at the test output folder and
 * puts the earlier value back on disposal.
 */
using System;
using System.IO;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using DBRevitPlugin2015;
using Microsoft.Win32;
using Xunit;

public class DBRevitPlugin2015Tests : IDisposable
{
    private static readonly string Folder = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar);
    /// <summary>
    /// Read per instance before the constructor overwrites the value, so Dispose can restore it.
    /// CreateSubKey opens the key, or creates it if it is absent.
    /// </summary>
    private readonly object _installPath = Registry.LocalMachine.CreateSubKey(@"Software\SyraTix\Init").GetValue("Path");

    public DBRevitPlugin2015Tests()
    {
        Registry.LocalMachine.CreateSubKey(@"Software\SyraTix\Init").SetValue("Path", Folder);
    }

    /// <summary>Puts back the install folder that the machine's registry named before the test.</summary>
    public void Dispose()
    {
        // When the key had no Path value before, the test's folder value is left in place.
        if (_installPath != null)
        {
            Registry.LocalMachine.CreateSubKey(@"Software\SyraTix\Init").SetValue("Path", _installPath);
        }
    }

    [Fact]
    public void StartupAddsExportButtonForTheCommand()
    {
        var controlled = new UIControlledApplication();
        Assert.Equal(Result.Succeeded, new SyraTixPanel().OnStartup(controlled));
        var button = (PushButton)controlled.Panels[0].Items[0];
        Assert.Equal("DBRevitPlugin2015.ExportCmd", button.Data.ClassName);
        // The button must load the command by its full class name from this very assembly file.
        Assert.Equal(typeof(ExportCmd).Assembly.Location, button.Data.AssemblyName);
        Assert.NotNull(button.LargeImage);
    }

    [Fact]
    public void FamilyDocumentIsRefused()
    {
        var application = new UIApplication(new Autodesk.Revit.ApplicationServices.Application("2015"));
        // An .rfa name opens a family document, which the command rejects with Failed and a
        // message in the ref parameter.
        application.OpenAndActivateDocument("Bracket.rfa");
        string message = "";
        Assert.Equal(Result.Failed, new ExportCmd().Execute(new ExternalCommandData(application), ref message, new ElementSet()));
        Assert.Equal("Family documents can not be exported to SyraTix.", message);
    }
}
