using System;

namespace OAuthAppLib
{
    /// <summary>
    /// What <see cref="OAuthToLoginProcess.Complete"/> reports: the address the sign-in ended on
    /// (with its query "?e=...&amp;c=...&amp;r=..." as the browser asked for it), how it ended, and why
    /// when it did not complete.
    /// </summary>
    public class OAuthEventArgs : EventArgs
    {
        public string URL { get; set; }
        public OAuthLoginStatus Status { get; set; }
        public string OutReason { get; set; }
    }
}
