namespace caption_viewer
{
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Input;
    using System.Windows.Markup;

    [DesignerGenerated]
    public partial class MainWindow : Window, IComponentConnector
    {
        [AccessedThroughProperty("myList")]
        private ListBox _myList;
        
        [AccessedThroughProperty("COUNTER_LBL")]
        private Label _COUNTER_LBL;
        
        [AccessedThroughProperty("CMD_REFRESH")]
        private Button _CMD_REFRESH;
        
        [AccessedThroughProperty("myCopyright")]
        private Label _myCopyright;
        
        private bool _contentLoaded;

        internal virtual ListBox myList
        {
            get
            {
                return this._myList;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                var selectionChanged = new SelectionChangedEventHandler(this.myList_SelectionChanged);
                if (this._myList != null)
                {
                    this._myList.SelectionChanged -= selectionChanged;
                }
                this._myList = value;
                if (this._myList != null)
                {
                    this._myList.SelectionChanged += selectionChanged;
                }
            }
        }

        internal virtual Label COUNTER_LBL
        {
            get
            {
                return this._COUNTER_LBL;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._COUNTER_LBL = value;
            }
        }

        internal virtual Button CMD_REFRESH
        {
            get
            {
                return this._CMD_REFRESH;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                var click = new RoutedEventHandler(this.CMD_REFRESH_Click);
                var mouseMove = new MouseEventHandler(this.CMD_REFRESH_MouseMove);
                var mouseLeave = new MouseEventHandler(this.CMD_REFRESH_MouseLeave);
                if (this._CMD_REFRESH != null)
                {
                    this._CMD_REFRESH.Click -= click;
                    this._CMD_REFRESH.MouseMove -= mouseMove;
                    this._CMD_REFRESH.MouseLeave -= mouseLeave;
                }
                this._CMD_REFRESH = value;
                if (this._CMD_REFRESH != null)
                {
                    this._CMD_REFRESH.Click += click;
                    this._CMD_REFRESH.MouseMove += mouseMove;
                    this._CMD_REFRESH.MouseLeave += mouseLeave;
                }
            }
        }

        internal virtual Label myCopyright
        {
            get
            {
                return this._myCopyright;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._myCopyright = value;
            }
        }

        [DebuggerNonUserCode, GeneratedCode("PresentationBuildTasks", "4.0.0.0")]
        public void InitializeComponent()
        {
            if (this._contentLoaded)
            {
                return;
            }
            this._contentLoaded = true;
            Uri resourceLocator = new Uri("/process-viewer;component/mainwindow.xaml", UriKind.Relative);
            Application.LoadComponent(this, resourceLocator);
        }

        [EditorBrowsable(EditorBrowsableState.Never), DebuggerNonUserCode, GeneratedCode("PresentationBuildTasks", "4.0.0.0")]
        public void Connect(int connectionId, object target)
        {
            switch (connectionId)
            {
                case 1:
                    {
                        this.myList = ((ListBox)target);
                        return;
                    }
                case 2:
                    {
                        this.COUNTER_LBL = ((Label)target);
                        return;
                    }
                case 3:
                    {
                        this.CMD_REFRESH = ((Button)target);
                        return;
                    }
                case 4:
                    {
                        this.myCopyright = ((Label)target);
                        return;
                    }
            }
            this._contentLoaded = true;
        }
    }
}
