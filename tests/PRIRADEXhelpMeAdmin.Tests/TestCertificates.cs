/*
 * Provides a certificate read from a fixed PKCS#12 blob stored as Base64. Load decodes the blob
 * and imports it with a null password. CreatePair builds a CertificatePair with a new GUID from
 * two separately loaded instances. DataStoreTests uses the pair to save a certificate into the
 * store.
 */
using System;
using System.Security.Cryptography.X509Certificates;
using PRIRADEX.helpMe.Admin.Models;

namespace PRIRADEX.helpMe.Admin.Tests
{
    /// <summary>
    /// A fixed self-signed test certificate (CN=helpme-admin-test, RSA 1024, PFX without password): Mono has no
    /// CertificateRequest, so CertificatePair.GenerateCertificatePair cannot run under it.
    /// </summary>
    internal static class TestCertificates
    {
        /// <summary>
        /// Base64 of a PKCS#12 (PFX) file, read only through Load.
        /// </summary>
        private const string PFX = "MIIGEQIBAzCCBdcGCSqGSIb3DQEHAaCCBcgEggXEMIIFwDCCAr8GCSqGSIb3DQEHBqCCArAwggKsAgEAMIICpQYJKoZIhvcNAQcBMBwGCiqGSIb3DQEMAQMwDgQIOi7DBykEoOwCAggAgIICeLe1nH8NVgOd0/8KJ4gckVza+vm9xFW07HETpeiimVkH7Of3e1wGC8Pj99BOVk/Aho46wTwaTm8ahPtmInni2A8yw8e35AYSvorDIXqxqjb0maXIQajAtHcEwAfQWvXU0/FCfYdLfFlgpGHmhXjFIw2B7s8bG++U6h104hLE3PA8OGpwbTRgFZydK3iur23FMA1AX27E50gTSa2tkZuhZcKZoZwJL4L4B2KGVr1vNd616LnNanlQ2L35ie1LgBKl2ACkj2oQaRS+sRsJwCNxV2s0gTRTNNW+lxbNRCeCwBb3sB67C4OIQpiG7Er79AU1WUHCt0qbH9nIO4tXt6suPgS1Q0ahaKku7YQ6uvbUsKyqkJ4Y6R6KjjZv8iKOMH1OR694v1gs4pnwzG8FsB8ijidFePyvKSjFnXJpRfTf67cyhwFToyPYgLCZfyoFmLwCMkNqYiVmyG26RhNYVfUtGQ1yXeGEynnsclaj61nxI+GajsrWdtEbSjscNdIyRooO3JsVlpScHlx0XXo1SdamRBoALVYn/kF/ZbM4xKrdFbFw7StYhXGs3+46YgWvNSawSpby9Vxhc8P5YMkQR+ddJ7lOhCEeGZJQhhVyiauPufLkDkuoT2wdW7VdgA+YpLonjDAlhKS7FJycSkOX+CLQ4yIS7CV+QoieIh/xUsns6D2J3Gii8g49W/Wvn1mKt097vKQX7q1m7LlQ89/3ilvj94//wwkyHGSDSBAehBmTgti+WHQrzONcrhHpEqeoEYZX+/PdTTg64sqdRfZth7UxP5grQDKEBsRurgRkW/TqGZzp7wri9ij6lXzYEpcQi6SEeB685vETx9cAMIIC+QYJKoZIhvcNAQcBoIIC6gSCAuYwggLiMIIC3gYLKoZIhvcNAQwKAQKgggKmMIICojAcBgoqhkiG9w0BDAEDMA4ECHMoc/mi9XaEAgIIAASCAoBIOIWwPFVOCINKBg7vOnWHoOdHB8nTUC4CaoEuFmPMCza2ZSaGdinj3wfYrv6K1dpEUqBGE3gh2RXw1gZuHFMwNLajMf3s44ehHa4QQPqMOTCoNh87naEuOdqNWcgKiic57KWfDgUofzF9jbXR1h7IRsN6y1Mdxn2x3nJjkFMj77KVvnhF5jIB369QK25NZZj/az6f5hi6kKanytSaal1fEbKm5Hg+AGGHxdaZh4h1ajJ0ip8kcMeP4CW+FhnAx66TmzWestSsWaDu8ectktu0xdNogHCM3TnNOs0GzR7oHhOS40GRUPg5WzSgLhsj3Ccqin0R3qvLsGIOq1opG6XUN0vQL5IPUCyB6NIkvRmPeo+p5Ov51pExalOgLLDwezAVrL4dKopsLysN5TZ1NDfzwh1sGInEinWSDJNaG8kcPCf9YXtJ9/cuSgEK1ZqXFDRQ5ctt2vKEUy0xb3PhryXyZYKpJtIqTopr0elTjBCvYUNFRcbNYry4XrAJHad8eX+JMYN8lgzAmiUL9crD/ms2a52RzXZLHhrToN13KKwlLBbglnYILVIw3YaHqzNGeTlLJXhR/31ICrD1OUs5MYuTU28kNyM972vlx/eb1VTYtB+50efDaWgs/OOxWzhop2fmCfNlZRm0ZVjMLKSr1XRT25+eLvi8WBkfZL1l//MVPkGT/InehdCgSqf6r6C+XQLkQgJSsWy4myaLwnqyOXH/fj8ekn6wYpuxqp5xWUl6JnKJq5xLii/xqyQu3pO3tWJb6VRinO2/UaCR7mFBgFCry54dffEuyuoynJRIk3URRCiP84vlf5CrXWkEAAAv9VR45yIPkgKOdpy+Ew1GrH33MSUwIwYJKoZIhvcNAQkVMRYEFMVyOnXnRN6ThKebazgqeuE8MMYiMDEwITAJBgUrDgMCGgUABBQ1v6DZPYNi1ro2V6dCPwLQHvF2JwQIpgV+HQRry+MCAggA";

        internal static X509Certificate2 Load()
        {
            // The cast to string picks the overload with a password and storage flags. Exportable
            // marks the private key as exportable.
            return new X509Certificate2(Convert.FromBase64String(PFX), (string)null, X509KeyStorageFlags.Exportable);
        }

        internal static CertificatePair CreatePair()
        {
            // Each call loads two separate certificate objects and uses a new GUID, so no two
            // pairs share an ID.
            return new CertificatePair(Guid.NewGuid(), Load(), Load(), true, DateTime.Now, "test");
        }
    }
}
