using System;
using System.Windows.Forms;

namespace ElviNia.ClientActivation
{
    /// <summary>
    /// The activation dialog shown at start: OK closes it only once the key is activated.
    /// </summary>
    public class ActivateForm : RegKeyForm
    {
        private string _sku;

        public ActivateForm(string sku)
        {
            _sku = sku;
            this.Text = "Activate " + sku;
            this.btnOK.DialogResult = DialogResult.None;
            this.btnOK.Click += new EventHandler(this.btnOK_Click);
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (new ActivationHelper(_sku).Activate(_sku, this.RegistrationKey))
                this.DialogResult = DialogResult.OK;
        }
    }
}
