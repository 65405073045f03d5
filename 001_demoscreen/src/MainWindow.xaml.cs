/*
 * Shows the window's current size in physical pixels and in megapixels. Both labels are updated at
 * initialization and on every resize. A left-button press drags the window, and Escape or the
 * close command shuts the application down.
 */
using System;
using System.Windows;
using System.Windows.Input;
using System.Windows.Media;

namespace demo_screen
{
    public partial class MainWindow : Window
    {
        public MainWindow()
        {
            // Handlers are attached before InitializeComponent so the Initialized handler is
            // already registered when XAML loading raises that event.
            this.Initialized += MainWindow_Initialized;
            this.MouseDown += MainWindow_MouseDown;
            this.KeyUp += MainWindow_KeyUp;
            this.SizeChanged += MainWindow_SizeChanged;
            InitializeComponent();
        }

        private void MainWindow_Initialized(object sender, System.EventArgs e)
        {
            SizeChange();
        }

        public void MainWindow_MouseDown(object sender, MouseButtonEventArgs e)
        {
            if (e.ChangedButton == MouseButton.Left)
            {
                DragMove();
            }
        }

        private void CMD_CLOSE_Click(object sender, RoutedEventArgs e)
        {
            Application.Current.Shutdown();
        }

        private void MainWindow_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                Application.Current.Shutdown();
            }
        }

        private void MainWindow_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            SizeChange();
        }

        private void SizeChange()
        {
            DpiScale dpi = VisualTreeHelper.GetDpi(this);
            // ActualWidth is in device-independent units, and the DPI scale turns it into device
            // pixels. For example, 800 units at 150% scaling becomes 1200 pixels. Checked makes an
            // out-of-range value throw instead of wrapping.
            int MyWidth = checked((int)Math.Round(this.ActualWidth * dpi.DpiScaleX, 0));
            int MyHeight = checked((int)Math.Round(this.ActualHeight * dpi.DpiScaleY, 0));
            WindowSize.Content = "Width " + MyWidth + " x " + MyHeight + " Height Pixel";
            // For 1920 by 1080, the product is 2073600, which shows as 2.07 MP. Checked
            // multiplication throws if the product overflows int.
            MegaPixel.Content = Math.Round(checked(MyWidth * MyHeight) / 1000000.0, 2) + " MP";
        }
    }
}
