namespace VMMSHOW
{
    /// <summary>
    /// Tools › AMPSvmm Options of the transmitter: the System ID and the UDP port (8081–8083).
    /// The caller fills the controls, shows the dialog and reads them back when it returns OK.
    /// </summary>
    public partial class frmHostConfig
    {
        public frmHostConfig() : base()
        {
            InitializeComponent();
            this.Load += (s, e) => Module1.FitToScreenDpi(this);
        }
    }
}
