/*
 * Shows a large number on each connected monitor for a few seconds so displays can be identified,
 * then exits. When the main window finishes initializing, its handler minimizes it and calls
 * make_screens, which builds one borderless topmost overlay per entry in Screen.AllScreens,
 * numbered from 1 in enumeration order. Overlays are sized from each screen's pixel bounds using
 * the main window's DPI scale. After four seconds the application shuts down, closing them all.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Forms;
using Label = System.Windows.Controls.Label;
using HorizontalAlignment = System.Windows.HorizontalAlignment;
namespace screen_counter
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {
        public MainWindow()
        {
            // Subscribed before InitializeComponent so the handler is already attached when
            // initialization completes during XAML loading.
            Initialized += MainWindow_Initialized;
            InitializeComponent();

        }
        private async void MainWindow_Initialized(object sender, EventArgs e)
        {
            // Minimized so the main window does not cover the numbered overlays.
            WindowState = WindowState.Minimized;
            make_screens();
            // The await frees the UI thread, so the overlays render and stay visible for four
            // seconds before shutdown.
            await System.Threading.Tasks.Task.Delay(4000);
            Application.Current.Shutdown();
        }
        public async void make_screens()
        {
            InitializeComponent();
            // Running counter shown on each overlay; the first screen gets 1.
            int i = 0;
            DpiScale dpi = VisualTreeHelper.GetDpi(this);
            foreach (Screen screen in Screen.AllScreens)

            {
                i = i + 1;
                var window = new Window
                {
                    Title = "Fenster auf Monitor " + screen.DeviceName,
                    WindowStyle = WindowStyle.None,
                    WindowState = WindowState.Normal,
                    Topmost = true,
                    ResizeMode = ResizeMode.NoResize
                };
                Grid grid = new Grid();
                // Alpha 180 of 255 gives a translucent white layer over the screen's content.
                grid.Background = new SolidColorBrush(Color.FromArgb(180, 255, 255, 255));
                Label screenLabel = new Label
                {
                    Content = i,
                    FontSize = 800,                              // Very large
                    FontFamily = new FontFamily("Segoe UI"),     // Clean font
                    FontWeight = FontWeights.Bold,               // Strong, visible
                    Foreground = new SolidColorBrush((Color)ColorConverter.ConvertFromString("#8B00F7")),
                    HorizontalContentAlignment = HorizontalAlignment.Center,
                    VerticalContentAlignment = VerticalAlignment.Center
                };
                Label copyright = new Label
                {
                    Content = "© EXAMPLE-STUDIO",
                    FontSize = 20,
                    FontFamily = new FontFamily("Segoe UI"),     // Clean font
                    FontWeight = FontWeights.Regular,
                    Foreground = new SolidColorBrush((Color)ColorConverter.ConvertFromString("#F2F5FA")),
                    HorizontalContentAlignment = HorizontalAlignment.Center,
                    VerticalContentAlignment = VerticalAlignment.Bottom,
                    Margin = new Thickness(20),
                    Opacity = 1.0                                // 100% opacity (0.0 = invisible, 1.0 = fully visible)

                };
                grid.Children.Add(screenLabel);
                grid.Children.Add(copyright);
                window.Content = grid;
                // Alpha 0 with AllowsTransparency, which WindowStyle.None permits, leaves only the
                // grid's translucent layer visible.
                window.Background = new SolidColorBrush(Color.FromArgb(0, 255, 255, 255));
                window.AllowsTransparency = true;
                // Screen.Bounds is in physical pixels but WPF positions use device-independent
                // units; at scale 1.5 a 3840-pixel width becomes 2560.
                window.Left = screen.Bounds.Left / dpi.DpiScaleX;
                window.Top = screen.Bounds.Top / dpi.DpiScaleY;
                window.Width = screen.Bounds.Width / dpi.DpiScaleX;
                window.Height = screen.Bounds.Height / dpi.DpiScaleY;
                window.Show();
            }

        }
    }
}
