/*
 * Holds the integer privacy state from a browser privacy-change event in a small object and
 * defines the handler signature that receives it along with the sender.
 */
namespace AxSHDocVw {
  using System.Windows.Forms;

  /* Wrapper Stub class for the DwebBrowserEvents2.privacyStateChange event
     Provides named properties for the parameters */
  public class DWebBrowserEvents2_privacyStateChangeEvent {
    /// <summary>
    /// Public and writable, stored exactly as passed, with no range check.
    /// </summary>
    public int privacyState;
    public DWebBrowserEvents2_privacyStateChangeEvent(int privacyState) => this.privacyState = privacyState;
  }

  /* Wrapper delegate for the DWebBrowserEvents2.privacyStateChange event.
     Uses the wrapper event class */
  public delegate void DWebBrowserEvents2_privacyStateChangeEventHandler(object sender, DWebBrowserEvents2_privacyStateChangeEvent e);
}
