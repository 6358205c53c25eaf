using System.Windows.Forms;

namespace ESRI.Globalization
{
    /// <summary>Maintains global right-to-left state for the globalization
    ///          classes.</summary>
    internal abstract class RTLBase
    {
        // WS_EX_LAYOUTRTL | WS_EX_NOINHERITLAYOUT
        private const int RtlLayoutStyles = 0x00500000;

        internal static bool IsRTL
        {
            get
            {
                if (!s_initialized)
                {
                    Initialize();
                }
                return s_isRightToLeft;
            }
        }

        /// <summary>
        /// Detection runs once per process and later calls return early, so the result never
        /// changes after first use. s_isRightToLeft is only ever set to true.
        /// </summary>
        internal static void Initialize()
        {
            if (!s_initialized)
            {
                if (System.Globalization.CultureInfo.InstalledUICulture.TextInfo.IsRightToLeft)
                {
                    s_isRightToLeft = true;
                }
                s_initialized = true;
            }
        }

        internal static void SetStyle(ref CreateParams createParams)
        {
            if (!s_initialized)
            {
                Initialize();
            }
            if (s_isRightToLeft)
            {
                // The mirrored layout is applied when the window is created, and child windows do
                // not inherit it.
                createParams.ExStyle = createParams.ExStyle | RtlLayoutStyles;
            }
        }

        private static bool s_isRightToLeft = false;
        private static bool s_initialized = false;
    }

    /// <summary>An override of the TabPage class, which initializes the object as a
    ///          right-to-left tab instance on a mirrored version of Windows.</summary>
    internal class RTLTabPage : TabPage
    {
        public RTLTabPage()
        {
            RTLBase.Initialize();
            if (RTLBase.IsRTL)
            {
                // RightToLeft governs the control's own text and layout; the CreateParams override
                // below mirrors the native window.
                this.RightToLeft = RightToLeft.Yes;
            }
        }

        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams createParams = base.CreateParams;
                // Runs each time the handle is created, so a recreated handle keeps the mirrored
                // style.
                RTLBase.SetStyle(ref createParams);
                return createParams;
            }
        }
    }

    /// <summary>An override of the default Panel class, which initializes the
    ///          object as a right-to-left object if the process is running on a
    ///          mirrored version of Windows.</summary>
    internal class RTLPanel : Panel
    {
        public RTLPanel()
        {
            RTLBase.Initialize();
            if (RTLBase.IsRTL)
            {
                this.RightToLeft = RightToLeft.Yes;
            }
        }

        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams createParams = base.CreateParams;
                RTLBase.SetStyle(ref createParams);
                return createParams;
            }
        }
    }
}
