/*
 * Carries data for five browser events. Each class is a plain holder whose public fields are
 * copied from its constructor arguments, and each delegate at the end receives a sender plus one
 * of these holders. No validation or conversion happens, so null objects and any integer values
 * pass through unchanged.
 */
using System.Windows.Forms;

namespace AxSHDocVw
{
    public class DWebBrowserEvents2_SetPhishingFilterStatusEvent
    {
        public int phishingFilterStatus;

        public DWebBrowserEvents2_SetPhishingFilterStatusEvent(int phishingFilterStatus) {
            this.phishingFilterStatus = phishingFilterStatus;
        }
    }

    public class DWebBrowserEvents2_WindowStateChangedEvent
    {
        public uint dwWindowStateFlags;
        /// <summary>
        /// Kept alongside the state flags so that both values reach the handler together, exactly
        /// as passed.
        /// </summary>
        public uint dwValidFlagsMask;

        public DWebBrowserEvents2_WindowStateChangedEvent(uint dwWindowStateFlags, uint dwValidFlagsMask) {
            this.dwWindowStateFlags = dwWindowStateFlags;
            this.dwValidFlagsMask = dwValidFlagsMask;
        }
    }

    public class DWebBrowserEvents2_NewProcessEvent
    {
        public int lCauseFlag;
        public object pWB2;
        /// <summary>
        /// This field is public and writable, so a handler that receives this instance can reassign
        /// it; the constructor only supplies the starting value.
        /// </summary>
        public bool cancel;

        public DWebBrowserEvents2_NewProcessEvent(int lCauseFlag, object pWB2, bool cancel) {
            this.lCauseFlag = lCauseFlag;
            this.pWB2 = pWB2;
            this.cancel = cancel;
        }
    }

    public class DWebBrowserEvents2_ThirdPartyUrlBlockedEvent
    {
        /// <summary>
        /// Typed as object rather than string, so the handler must check or cast it itself.
        /// </summary>
        public object uRL;
        public uint dwCount;

        public DWebBrowserEvents2_ThirdPartyUrlBlockedEvent(object uRL, uint dwCount) {
            this.uRL = uRL;
            this.dwCount = dwCount;
        }
    }

    public class DWebBrowserEvents2_RedirectXDomainBlockedEvent
    {
        public object pDisp;
        public object startURL;
        public object redirectURL;
        public object frame;
        public object statusCode;

        public DWebBrowserEvents2_RedirectXDomainBlockedEvent(object pDisp, object startURL, object redirectURL, object frame, object statusCode) {
            this.pDisp = pDisp;
            this.startURL = startURL;
            this.redirectURL = redirectURL;
            this.frame = frame;
            this.statusCode = statusCode;
        }
    }

    /// <summary>
    /// Each handler takes the sender first and the matching argument holder second, and subscribers
    /// must match that signature.
    /// </summary>
    public delegate void DWebBrowserEvents2_NewProcessEventHandler(object sender, DWebBrowserEvents2_NewProcessEvent e);
    public delegate void DWebBrowserEvents2_RedirectXDomainBlockedEventHandler(object sender, DWebBrowserEvents2_RedirectXDomainBlockedEvent e);
    public delegate void DWebBrowserEvents2_SetPhishingFilterStatusEventHandler(object sender, DWebBrowserEvents2_SetPhishingFilterStatusEvent e);
    public delegate void DWebBrowserEvents2_ThirdPartyUrlBlockedEventHandler(object sender, DWebBrowserEvents2_ThirdPartyUrlBlockedEvent e);
    public delegate void DWebBrowserEvents2_WindowStateChangedEventHandler(object sender, DWebBrowserEvents2_WindowStateChangedEvent e);
}
