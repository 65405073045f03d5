using System;
using System.Windows;

namespace caption_viewer;

/// <summary>
/// Interaction logic for Application.xaml
/// </summary>
public class Application : System.Windows.Application
{
    public Application()
    {
    }

    internal Microsoft.VisualBasic.ApplicationServices.AssemblyInfo Info
    {
        [System.Diagnostics.DebuggerHidden()]
        get { return new Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly()); }
    }
    
    [System.Diagnostics.DebuggerNonUserCode()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
    public void InitializeComponent()
    {
        this.StartupUri = new System.Uri("MainWindow.xaml", System.UriKind.Relative);
    }
    
    [System.STAThreadAttribute()]
    [System.Diagnostics.DebuggerNonUserCode()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
    public static void Main()
    {
        Application app = new Application();
        app.InitializeComponent();
        app.Run();
    }
}
