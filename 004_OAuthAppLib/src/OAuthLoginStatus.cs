namespace OAuthAppLib
{
    /// <summary>
    /// How a sign-in run by <see cref="OAuthToLoginProcess"/> ended.
    /// </summary>
    public enum OAuthLoginStatus
    {
        /// <summary>The browser reached the final address carrying e= (the signed-in user).</summary>
        Complete,
        /// <summary>The final address says error=access_denied: the user declined the sign-in.</summary>
        Cancelled,
        /// <summary>The final address carries another error, or no e=.</summary>
        Refused,
        /// <summary>The browser never reached the final address in time.</summary>
        TimedOut,
        /// <summary>The loopback listener could not start or failed while waiting.</summary>
        ListenerFailed,
        /// <summary>The browser could not be started.</summary>
        BrowserFailed
    }
}
