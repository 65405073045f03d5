using System.Text;
using Xunit;

public class ProgramTests
{
    /// <summary>The program has its start, and the window that the start loads is compiled into it.</summary>
    static byte[] AssertStartsMainWindow(string folder, string assemblyName)
    {
        var program = new BuiltProgram(folder, assemblyName);
        Assert.True(program.HasEntryPoint);
        var resources = program.Resources(assemblyName + ".g.resources");
        Assert.True(resources.ContainsKey("mainwindow.baml"));
        return resources["mainwindow.baml"];
    }

    [Fact]
    public void DemoScreenStartsItsWindow() => AssertStartsMainWindow("001_demoscreen", "demoscreen");

    [Fact]
    public void ScreenCounterStartsItsWindow() => AssertStartsMainWindow("004_screencounter", "screencounter");

    [Fact]
    public void ProcessViewerWindowConnectsAsItsDesignerExpects()
    {
        var baml = Encoding.UTF8.GetString(AssertStartsMainWindow("003_captionviewer", "process-viewer"));
        // The markup compiler numbers the connections in document order; the Designer's Connect
        // takes 1 as myList, 2 as COUNTER_LBL, 3 as CMD_REFRESH and 4 as myCopyright.
        var positions = new[] { "myList", "COUNTER_LBL", "CMD_REFRESH", "myCopyright" }.Select(name => baml.IndexOf(name, StringComparison.Ordinal)).ToArray();
        Assert.DoesNotContain(-1, positions);
        Assert.Equal(positions.Order(), positions);
    }
}
