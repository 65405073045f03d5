using System;
using System.Windows;
using System.Windows.Input;

namespace demo_screen
{
    public partial class MainWindow : Window
    {
        public MainWindow()
        {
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
            int MyWidth = checked((int)Math.Round(this.Width, 0));
            int MyHeight = checked((int)Math.Round(this.Height, 0));
            WindowSize.Content = "Width " + MyWidth + " x " + MyHeight + " Height Pixel";
            MegaPixel.Content = checked(MyWidth * MyHeight) + " MP";
        }
    }
}
