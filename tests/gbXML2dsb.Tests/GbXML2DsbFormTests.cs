/*
 * Drives the gbXML-to-model converter form as a user would. The tests open a gbXML file, check the
 * building tree and surface report, pick an activity template for a zone and save it, start the
 * program's Main with only a file argument, and feed it a file that is not gbXML. Each test points
 * a machine-wide registry value at the test output folder before it opens the form. The value that
 * was there before is read when the test class is constructed and written back in Dispose.
 */
using System;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using gbXML2dsb;
using Microsoft.Win32;
using SKETCHLib;
using Xunit;

public class GbXML2DsbFormTests : IDisposable
{
    /// <summary>
    /// This is the test output folder, which also holds TwoRooms.gbxml. The trailing separator is
    /// removed so the value written to the registry has none.
    /// </summary>
    private static readonly string Folder = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar);
    /// <summary>
    /// xUnit builds a new instance for each test, so this captures the registry value before every
    /// test. CreateSubKey opens the key, creating it if needed.
    /// </summary>
    private readonly object _installPath = Registry.LocalMachine.CreateSubKey(@"Software\SyraTix\Init").GetValue("Path");

    /// <summary>Puts back the install folder that the machine's registry named before the test.</summary>
    public void Dispose()
    {
        // Writes the value back only when the key held one before the test.
        if (_installPath != null)
        {
            Registry.LocalMachine.CreateSubKey(@"Software\SyraTix\Init").SetValue("Path", _installPath);
        }
    }

    /// <summary>Opens the form on a gbXML file the way Program.Main does; showing it runs its Shown handler.</summary>
    private static GbXML2DsbForm Open(string gbXMLFile)
    {
        Registry.LocalMachine.CreateSubKey(@"Software\SyraTix\Init").SetValue("Path", Folder);
        var form = new GbXML2DsbForm(gbXMLFile, false, false);
        // If Show throws, the form is disposed before the exception is passed on to the caller.
        // FileThatIsNotGbXMLIsRefused depends on seeing that exception.
        try
        {
            form.Show();
        }
        catch (Exception)
        {
            form.Dispose();
            throw;
        }
        return form;
    }

    private static ISketchDBuilding Building(GbXML2DsbForm form)
    {
        // Takes the first building of the control's site, which the report and the template test
        // work on.
        return (ISketchDBuilding)((ISketchDSite)form.SketchControl.GetSite()).GetBuildingFromIndex(0, -1);
    }

    [Fact]
    public void ConvertsExampleIntoTreeAndSummaryReport()
    {
        using (GbXML2DsbForm form = Open(Path.Combine(Folder, "TwoRooms.gbxml")))
        {
            // Searches every nested control and takes the first match by name.
            TreeView tree = (TreeView)form.Controls.Find("BuildingTreeView", true)[0];
            Assert.Equal("Two-room office", tree.Nodes[0].Text);
            Assert.Equal("Ground Floor", tree.Nodes[0].Nodes[0].Text);
            // The two rooms must appear under the ground floor in this order.
            Assert.Equal(new[] { "Office", "Meeting room" }, new[] { tree.Nodes[0].Nodes[0].Nodes[0].Text, tree.Nodes[0].Nodes[0].Nodes[1].Text });

            string summary = new BuildingReport(Building(form)).GetSurfaceReports()[0];
            Assert.Contains("Ground Floor : Office", summary);
            // Totals: volume 120, floor 40, ceiling 40, outside walls incl. openings 84, the partition
            // (9.9 net plus its 2.1 door, seen from each room) 24, glazing 4.5.
            Assert.Contains("<td class=\"number\">120.000</td><td class=\"number\">40.000</td><td class=\"number\">40.000</td><td class=\"number\">84.000</td><td class=\"number\">24.000</td><td class=\"number\">4.500</td>", summary);
        }
    }

    [Fact]
    public void TemplatePickSetsZoneAttributeAndSaveWritesIt()
    {
        using (GbXML2DsbForm form = Open(Path.Combine(Folder, "TwoRooms.gbxml")))
        {
            TreeView tree = (TreeView)form.Controls.Find("BuildingTreeView", true)[0];
            // The second room, Meeting room, is the zone that gets its own template.
            var zone = (SiteTreeNode)tree.Nodes[0].Nodes[0].Nodes[1];
            tree.SelectedNode = zone;
            DropdownTree activity = (DropdownTree)form.Controls.Find("activityDropdownTree", true)[0];
            // The zone shows the building's activity until it gets its own.
            Assert.Equal("Open office", activity.SelectedItemText);

            TreeNode item = ((TreeView)activity.Controls[2]).Nodes.Find("A4", true)[0];
            // Calls the private selection handler by reflection with a left-click on node A4, the
            // same as a user picking that template.
            typeof(GbXML2DsbForm).GetMethod("dropdownTree_NodeSelected", BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(form, new object[] { activity, new TreeNodeMouseClickEventArgs(item, MouseButtons.Left, 1, 0, 0) });
            Assert.Equal("A4", zone.GetAttributeId("ActivityTemplateId"));
            // The building keeps A1, so the pick changed only the selected zone.
            Assert.Equal("A1", ((SiteTreeNode)tree.Nodes[0]).GetAttributeId("ActivityTemplateId"));
            Assert.Equal("Classroom", activity.SelectedItemText);

            string saved = Path.Combine(Path.GetTempPath(), "gbXML2dsbTest.skh");
            // Saving under this name into the temp folder writes the .skh file read back below;
            // the call must return 1.
            Assert.Equal(1, form.SketchControl.DocumentFileSaveAs("gbXML2dsbTest", Path.GetTempPath()));
            Assert.Contains("<Attribute Name=\"ActivityTemplateId\" Value=\"A4\" />", File.ReadAllText(saved));
            File.Delete(saved);
        }
    }

    [Fact]
    public void StartWithOnlyTheGbXMLFileOpensTheForm()
    {
        Registry.LocalMachine.CreateSubKey(@"Software\SyraTix\Init").SetValue("Path", Folder);
        // Program is not public, so the type, its Main and its static Form property are reached by
        // reflection.
        Type program = typeof(GbXML2DsbForm).Assembly.GetType("gbXML2dsb.Program");
        object result = null;
        // Main is called with the file as its only argument. result receives either Main's return
        // value or the exception it threw, unwrapped from the reflection wrapper.
        var main = new Thread(() =>
        {
            try
            {
                result = program.GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static)
                    .Invoke(null, new object[] { new[] { Path.Combine(Folder, "TwoRooms.gbxml") } });
            }
            catch (TargetInvocationException e)
            {
                result = e.InnerException;
            }
        });
        // Windows Forms needs a single-threaded apartment. As a background thread, a Main that
        // never returns cannot keep the test process alive.
        main.SetApartmentState(ApartmentState.STA);
        main.IsBackground = true;
        main.Start();
        // Main returns once the form that it opened is closed.
        Form form = null;
        // Polls every 100 ms for up to 300 rounds (30 s) until the form is visible or Main has
        // ended.
        for (int i = 0; i < 300 && main.IsAlive && (form == null || !form.Visible); i++)
        {
            Thread.Sleep(100);
            form = (Form)program.GetProperty("Form").GetValue(null);
        }
        if (form != null)
        {
            // Close runs on the form's own thread through Invoke. Calling it from the test thread
            // would touch the form from a thread that does not own it.
            form.Invoke(new Action(form.Close));
        }
        // Main must end within 30 s of the close and return 0; if it threw instead, the exception
        // is what gets compared.
        Assert.True(main.Join(30000));
        Assert.Equal(0, result);
    }

    [Fact]
    public void FileThatIsNotGbXMLIsRefused()
    {
        string bad = Path.Combine(Path.GetTempPath(), "gbXML2dsbTest.gbxml");
        File.WriteAllText(bad, "not a model");
        // ThrowsAny accepts any exception type. Only the message, which must contain the file's
        // path, is checked.
        Exception e = Assert.ThrowsAny<Exception>(() => Open(bad));
        Assert.Equal("Sketch couldn't load gbXML file '" + bad + "'", e.Message);
        File.Delete(bad);
    }
}
