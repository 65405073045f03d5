/*
 * Starts a WPF application whose first window is MainWindow.xaml. Main creates the Application,
 * sets its startup URI, then runs the message loop. Info exposes metadata about the running
 * assembly.
 */
namespace demo_screen
{
    public class Application : System.Windows.Application
    {
        internal Microsoft.VisualBasic.ApplicationServices.AssemblyInfo Info
        {
            [System.Diagnostics.DebuggerHidden]
            get
            {
                // A new AssemblyInfo is built on every read and is not cached.
                return new Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly());
            }
        }

        /// <summary>
        /// InitializeComponent
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCodeAttribute(),
         System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        public void InitializeComponent()
        {
            //
            // Application.StartupUri
            //
            this.StartupUri = new System.Uri("MainWindow.xaml", System.UriKind.Relative);
        }

        /// <summary>Application Entry Point.</summary>
        [System.STAThreadAttribute(), System.Diagnostics.DebuggerNonUserCodeAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")]
        public static void Main()
        {
            Application app = new Application();
            // This must come before Run, because Run uses StartupUri to create the first window.
            app.InitializeComponent();
            app.Run();
        }
    }
}
