/*
 * Puts a provider's connection control on the prompt. Initialize records the support and the
 * control, initializes the control from the connection properties, docks it to fill the dialog and
 * adds it.
 */
using System.Windows.Forms;
using Microsoft.VisualStudio.Data;

namespace Devart.Common.Vs.DDEX
{
  /// <summary>The connection prompt: hosts a provider's connection control.</summary>
  public class ConnectForm : DataConnectionPromptDialog
  {
    public ProviderConnectionSupport ConnectionSupport { get; private set; }
    public DataConnectionUIControl ConnectionControl { get; private set; }

    public void Initialize(ProviderConnectionSupport support, DataConnectionUIControl control, DataConnectionProperties properties)
    {
      ConnectionSupport = support;
      ConnectionControl = control;
      control.Initialize(properties);
      control.Dock = DockStyle.Fill;
      Controls.Add(control);
    }
  }
}
