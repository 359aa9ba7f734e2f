using System;
using System.Reflection;
using System.Windows.Forms;

namespace ElviNia.ClientActivation
{
    [Obfuscation(Exclude=true,ApplyToMembers=true)]
    class ErrorForm : System.Windows.Forms.Form
    {
        // Embodies the return-value of the MessageBox.
        private Microsoft.VisualBasic.MsgBoxResult _msgBoxResult;
        public bool mblnDetailsOn;


        // Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool Disposing)
        {
            if (Disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(Disposing);
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.ToolTip ToolTip1;
        private System.Windows.Forms.Button cmdOK;
        private System.Windows.Forms.TextBox txtDetails;
        private System.Windows.Forms.Button cmdDetails;
        private System.Windows.Forms.PictureBox picIcon;
        private System.Windows.Forms.Label Label1;
        private System.Windows.Forms.Label lblError;
        private System.Windows.Forms.ImageList imlErrorIcons;
        private System.Windows.Forms.Button btnRetry;

        public ErrorForm()
        {
            InitializeComponent();
        }

        internal Microsoft.VisualBasic.MsgBoxResult Result
        {
            get
            {
                return new Microsoft.VisualBasic.MsgBoxResult();
            }
        }

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ErrorForm));
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.imlErrorIcons = new System.Windows.Forms.ImageList(this.components);
            this.picIcon = new System.Windows.Forms.PictureBox();
            this.Label1 = new System.Windows.Forms.Label();
            this.lblError = new System.Windows.Forms.Label();
            this.cmdDetails = new System.Windows.Forms.Button();
            this.btnRetry = new System.Windows.Forms.Button();
            this.cmdOK = new System.Windows.Forms.Button();
            this.txtDetails = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // imlErrorIcons: 0 Critical, 1 Exclamation
            // 
            this.imlErrorIcons.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imlErrorIcons.ImageStream")));
            this.imlErrorIcons.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // picIcon
            // 
            this.picIcon.Location = new System.Drawing.Point(12, 12);
            this.picIcon.Size = new System.Drawing.Size(32, 32);
            this.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(56, 16);
            // 
            // lblError
            // 
            this.lblError.Location = new System.Drawing.Point(56, 12);
            this.lblError.Size = new System.Drawing.Size(340, 70);
            // 
            // cmdDetails
            // 
            this.cmdDetails.Location = new System.Drawing.Point(12, 92);
            this.cmdDetails.Size = new System.Drawing.Size(90, 23);
            this.cmdDetails.Text = "&More Info";
            this.cmdDetails.Click += new System.EventHandler(this.cmdDetails_Click);
            // 
            // btnRetry
            // 
            this.btnRetry.Location = new System.Drawing.Point(240, 92);
            this.btnRetry.Size = new System.Drawing.Size(75, 23);
            this.btnRetry.Text = "&Retry";
            this.btnRetry.Click += new System.EventHandler(this.btnRetry_Click);
            // 
            // cmdOK
            // 
            this.cmdOK.Location = new System.Drawing.Point(321, 92);
            this.cmdOK.Size = new System.Drawing.Size(75, 23);
            this.cmdOK.Text = "OK";
            this.cmdOK.Click += new System.EventHandler(this.cmdOK_Click);
            // 
            // txtDetails
            // 
            this.txtDetails.Location = new System.Drawing.Point(12, 124);
            this.txtDetails.Multiline = true;
            this.txtDetails.ReadOnly = true;
            this.txtDetails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtDetails.Size = new System.Drawing.Size(384, 30);
            this.txtDetails.Visible = false;
            // 
            // ErrorForm
            // 
            this.AcceptButton = this.cmdOK;
            this.ClientSize = new System.Drawing.Size(408, 126);
            this.Controls.Add(this.picIcon);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.lblError);
            this.Controls.Add(this.cmdDetails);
            this.Controls.Add(this.btnRetry);
            this.Controls.Add(this.cmdOK);
            this.Controls.Add(this.txtDetails);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #region Event Handlers

        private void cmdDetails_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            if (txtDetails.Visible == false)
            {
                txtDetails.Visible = true;
                this.Size = new System.Drawing.Size(424, 200);
                cmdDetails.Text = "&Hide Details";
            }
            else
            {
                txtDetails.Visible = false;
                this.Size = new System.Drawing.Size(424, 165);
                cmdDetails.Text = "&More Info";
            }
        }

        private void cmdOK_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            Close();
        }

        #endregion

        public void ShowError(string messageString, string detailString, Microsoft.VisualBasic.MsgBoxStyle msgStyle)
        {
            //Icon Type etc settings
            if ((msgStyle & Microsoft.VisualBasic.MsgBoxStyle.Critical) == Microsoft.VisualBasic.MsgBoxStyle.Critical)
                picIcon.Image = imlErrorIcons.Images[0];
            else if ((msgStyle & Microsoft.VisualBasic.MsgBoxStyle.Exclamation) == Microsoft.VisualBasic.MsgBoxStyle.Exclamation)
                picIcon.Image = imlErrorIcons.Images[1];

            // Title text
            this.Text = "CDKey ClientActivation Component Error";

            //Button Settings
            cmdOK.Text = "OK";
            btnRetry.Visible = ((msgStyle & Microsoft.VisualBasic.MsgBoxStyle.RetryCancel) == Microsoft.VisualBasic.MsgBoxStyle.RetryCancel);
            btnRetry.DialogResult = System.Windows.Forms.DialogResult.Retry;

            if (detailString.Length == 0)
            {
                cmdDetails.Visible = false;
            }

            //Calculate suitable dialog length
            Label1.MaximumSize = new System.Drawing.Size(this.lblError.Width - 16, 1000);
            Label1.Text = messageString;
            if (Label1.Height <= 13)
            {
                Label1.Top = Convert.ToInt32(0.68 * (this.lblError.Height - Label1.Height));
            }
            if (this.Height < 165)
            {
                this.Size = new System.Drawing.Size(this.Width, 165);
            }

            // Message
            txtDetails.Text = detailString;

            if (this.ShowDialog() == System.Windows.Forms.DialogResult.Retry)
            {
                _msgBoxResult = Microsoft.VisualBasic.MsgBoxResult.Retry;
            }
            else
            {
                _msgBoxResult = Microsoft.VisualBasic.MsgBoxResult.Ok;
            }
            Hide();
        }

        private void btnRetry_Click(object sender, System.EventArgs e)
        {
            this.Close();
        }

    }

    public enum ActivationStatus : int
    {
        UndefinedError = -1,
        OK = 0,
        Activated = OK,
        InvalidRegistration = 1,
        DeactivatedRegistration = 2,
        InvalidUniqueKey = 3,
        InvalidActivationKey = 4,
        ExpiredActivationKey = 5,
        InvalidLicense = 6,
        ServerUnavailable = 7,
        LicenseFileNotFound = 8,
        FileAccessError = 9,
        UserAbort = 10
    }

    public enum ServiceTypes : int
    {
        Registration,
        Activation,
        Updates
    }

    public enum MessageTypes : int
    {
        UnableToRegister,
        RegistrationExpired,
        RegistrationEmailed
    }
}

namespace ActivationSupport
{
    using ElviNia.ClientActivation;
    using ElviNia.ClientActivation.RegService;
    using System.Data;
    using System.Reflection;
    using Microsoft.Win32;

    internal class MessageHelper
    {
        public MessageHelper()
        {
        }

        internal static string GetStatusMessage(ActivationStatus status, string details)
        {
            string message;
            switch (status)
            {
                case ActivationStatus.Activated:
                    message = "The product is activated.";
                    break;
                case ActivationStatus.LicenseFileNotFound:
                    message = "No licence was found for this product.";
                    break;
                case ActivationStatus.InvalidActivationKey:
                    message = "The licence server refused the registration key.";
                    break;
                default:
                    message = "The licence could not be confirmed (" + status + ").";
                    break;
            }
            return string.IsNullOrEmpty(details) ? message : message + " " + details;
        }

        internal static string GetMessageText(MessageTypes messageType)
        {
            return null;
        }

        internal static void ShowStatus(IWin32Window owner, ActivationStatus status)
        {
            ShowErrorMessage(owner, GetStatusMessage(status, null));
        }

        internal static void ShowMessage(IWin32Window owner, string message)
        {
        }

        internal static void ShowWarning(IWin32Window owner, string message)
        {
        }

        internal static void ShowErrorMessage(IWin32Window owner, string message)
        {
            using (ErrorForm errorForm = new ErrorForm())
                errorForm.ShowError(message, string.Empty, Microsoft.VisualBasic.MsgBoxStyle.Exclamation);
        }
    }

    internal class LicenseRecord
    {
    }

    // Licence-server stand-in: there is no licence server here, so it refuses every call (false, null or 0).
    internal class RegistrationClient
    {
        private string _responseText;

        private string _errorText;

        internal RegistrationClient()
        {
        }

        internal string ResponseText
        {
            get
            {
                return null;
            }
        }

        internal int Register(string productKey, string userName, string company, string email)
        {
            return 0;
        }

        internal LicenseRecord FindRegistration(int clientId, string productKey)
        {
            return null;
        }

        internal bool Activate(string registrationKey, int clientId, string uniqueKey)
        {
            return false;
        }

        internal bool Deactivate(string registrationKey, int clientId, string uniqueKey)
        {
            return false;
        }
    }
}

namespace ElviNia.ClientActivation.RegService
{
    [System.Diagnostics.DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")]
    public class CreateRegistrationKeyCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {

        private object[] results;

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal CreateRegistrationKeyCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState)
        {
        }

        public string Result
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }
    }

    [System.Diagnostics.DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")]
    public class CreateExpiringRegistrationKeyCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {

        private object[] results;

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal CreateExpiringRegistrationKeyCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState)
                : base(exception, cancelled, userState)
        {
        }

        public string Result
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }
    }

    [System.Diagnostics.DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")]
    public class CreateRegistrationCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {

        private object[] results;

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal CreateRegistrationCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState)
        {
        }

        public bool Result
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return false;
            }
        }
    }

    [System.Diagnostics.DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")]
    public class CreateEvaluationCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {

        private object[] results;

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal CreateEvaluationCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState)
        {
        }

        public bool Result
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return false;
            }
        }
    }

    [System.Diagnostics.DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")]
    public class SendRegistrationConfirmationCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {

        private object[] results;

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal SendRegistrationConfirmationCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState)
                : base(exception, cancelled, userState)
        {
        }

        public bool Result
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return false;
            }
        }
    }

    [System.Diagnostics.DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")]
    public class GetEvalRegKeyCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {

        private object[] results;

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal GetEvalRegKeyCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState)
        {
        }

        public System.Data.DataSet Result
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }
    }

    [System.Diagnostics.DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")]
    public class GetClientCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {

        private object[] results;

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal GetClientCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState)
        {
        }

        public int Result
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return 0;
            }
        }
    }

    [System.Diagnostics.DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")]
    public class CreateClientCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {

        private object[] results;

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal CreateClientCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState)
        {
        }

        public int Result
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return 0;
            }
        }
    }

    [System.Diagnostics.DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")]
    public class GetRegistrationsForResellerCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {

        private object[] results;

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal GetRegistrationsForResellerCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState)
        {
        }

        public System.Data.DataSet Result
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }
    }

    [System.Diagnostics.DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")]
    public class GetSimilarRegsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {

        private object[] results;

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal GetSimilarRegsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState)
        {
        }

        public System.Data.DataSet Result
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }
    }

    [System.Diagnostics.DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")]
    public class GetResllersCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {

        private object[] results;

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal GetResllersCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState)
        {
        }

        public System.Data.DataSet Result
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }
    }

    [System.Diagnostics.DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")]
    public class SearchRegistrationKeysCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {

        private object[] results;

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal SearchRegistrationKeysCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState)
        {
        }

        public System.Data.DataSet Result
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }
    }

    [System.Diagnostics.DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")]
    public class DeactivateRegCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {

        private object[] results;

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal DeactivateRegCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState)
        {
        }

        public bool Result
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return false;
            }
        }
    }

    [System.Diagnostics.DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategory("code")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")]
    public class ActivateRegCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs
    {

        private object[] results;

        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal ActivateRegCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) :
                base(exception, cancelled, userState)
        {
        }

        public bool Result
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get
            {
                return false;
            }
        }
    }
}
