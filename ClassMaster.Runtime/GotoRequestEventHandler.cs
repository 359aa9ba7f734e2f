/*
 * Delegate signature for handlers that receive GotoRequestEventArgs.
 */
using System.Windows.Forms;

namespace ClassMaster.Runtime
{
	public delegate void GotoRequestEventHandler(object sender, GotoRequestEventArgs e);
}
