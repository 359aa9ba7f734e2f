/*
 * Tests the licence check for a missing licence file and for a key the server refuses, and tests
 * that the activation form stays open on a refused key. Dialogs.Drive answers the modal dialogs
 * these calls open. A second class checks that an update is offered only for a newer release.
 */
using System.Windows.Forms;
using ElviNia.ClientActivation;
using Xunit;

namespace ClassMaster.Tests
{
    /// <summary>The licence gate as Start.Main and the unlock menu call it; the licence server refuses.</summary>
    public class ActivationTests
    {
        [Fact]
        public void MissingLicenceFileIsNotActivated()
        {
            ActivationHelper helper = new ActivationHelper("Test");
            // With no such licence file, neither the status nor the info text may report
            // activation.
            Assert.NotEqual(ActivationStatus.Activated, helper.GetActivationStatus("ClassMasterTest.lic"));
            Assert.NotEqual("ACTIVATED", helper.GetActivationInfo("ClassMasterTest.lic").ToUpper());
        }

        [Fact]
        public void KeyIsRefusedAndTheUserToldWhy()
        {
            bool activated = true;
            string message = null;
            // Activate opens a message dialog; the handler reads its text and closes it so
            // Activate can return.
            Dialogs.Drive(() => activated = new ActivationHelper("Test").Activate("Test", "AAAA-BBBB-CCCC"),
                f => { message = Dialogs.Text(f); f.Close(); });
            Assert.False(activated);
            Assert.Contains("refused", message);
        }

        [Fact]
        public void ActivationDialogOkWithKeyStaysOpenAndCancelReturnsCancel()
        {
            DialogResult result = DialogResult.None;
            bool stayedOpen = false;
            using (ActivateForm form = new ActivateForm("Test"))
            {
                var shown = Dialogs.Drive(() => result = form.ShowDialog(),
                    f =>
                    {
                        Dialogs.Find<TextBox>(f, "txtKey").Text = "AAAA-BBBB-CCCC";
                        Dialogs.Find<Button>(f, "btnOK").PerformClick();
                        // The form being still visible, with no Ok result after Ok, shows the
                        // refused key kept it open.
                        stayedOpen = f.Visible && f.DialogResult != DialogResult.OK;
                        Dialogs.Find<Button>(f, "btnCancel").PerformClick();
                    });
                // The form plus one dialog opened by Ok; with one handler given, Drive closes that
                // second dialog itself.
                Assert.Equal(2, shown.Count);
            }
            Assert.True(stayedOpen);
            // Cancel ends ShowDialog with Cancel.
            Assert.Equal(DialogResult.Cancel, result);
        }
    }
}

namespace ClassMaster.Tests
{
    /// <summary>UpdateUtility against the update service stand-in, as UpdateCheck calls it.</summary>
    public class UpdateUtilityTests
    {
        [Fact]
        public void NewVersionIsTheNewestReleaseOnlyWhenNewerAndGetMsiReturnsItsBytes()
        {
            using (new UpdateServiceStandIn("1.0.0.0", "2.5.0.0", "2.10.0.0"))
            {
                UpdateUtility updates = new UpdateUtility();
                Assert.Equal("2.10.0.0", updates.NewVersion("ClassMaster", "1.0.0.0"));
                // The same version or a newer current one yields an empty string.
                Assert.Equal(string.Empty, updates.NewVersion("ClassMaster", "2.10.0.0"));
                Assert.Equal(string.Empty, updates.NewVersion("ClassMaster", "3.0.0.0"));
                // The returned bytes are read as ASCII text to check which release they belong to.
                Assert.Equal("installer 2.5.0.0", System.Text.Encoding.ASCII.GetString(updates.GetMSI("ClassMaster", "2.5.0.0")));
            }
        }
    }
}
