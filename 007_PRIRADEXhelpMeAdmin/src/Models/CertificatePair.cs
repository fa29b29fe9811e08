using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Security.Cryptography.X509Certificates;
using System.Security.Principal;
using PRIRADEX.helpMe.Admin.Security;

namespace PRIRADEX.helpMe.Admin.Models;

/// <summary>
/// Represents a pair of certificates, with admin and client certificates.
/// </summary>
/// <remarks>
/// There are 2 constructors: a private one for newly generated pairs, and an 'internal' one
/// that takes every value, used for cloning and mapping existing pairs.
/// </remarks>
public class CertificatePair
{
    private const string ADMIN_CERTIFICATE_PREFIX = "CN=priradex-helpme-admin-";
    private const string CLIENT_CERTIFICATE_PREFIX = "CN=priradex-helpme-client-";

    /// <summary>
    /// Unique identifier - Used to link to encrypted support cases for looking up encryption certificates
    /// </summary>
    public readonly Guid ID;

    /// <summary>
    /// Creation date for certificate pairs - Set when creating new certificate pairs in constructor.
    /// </summary>
    public DateTime CreationDate;

    /// <summary>
    /// Username of user who created certificates, using <see cref="GetModifierName"/> when a new
    /// pair is created.
    /// </summary>
    public readonly string CreatedBy;

    private bool _isActive;

    /// <summary>
    /// Active flag - marks the certificate pair that is currently in use.
    /// </summary>
    public bool IsActive
    {
        get => _isActive;
        set => _isActive = value;
    }

    /// <summary>
    /// Admin private and public certificate.
    /// </summary>
    public readonly X509Certificate2 AdminCertificate;

    /// <summary>
    /// Client private and public certificate.
    /// </summary>
    public readonly X509Certificate2 ClientCertificate;

    /// <summary>
    /// Private constructor - creates an inactive pair, stamped with the current date and the current user.
    /// </summary>
    private CertificatePair(Guid id, X509Certificate2 adminCertificate, X509Certificate2 clientCertificate)
    {
        ID = id;
        AdminCertificate = adminCertificate;
        ClientCertificate = clientCertificate;
        _isActive = false;
        CreationDate = DateTime.Now;
        CreatedBy = GetModifierName();
    }

    /// <summary>
    /// Internal constructor - Allows an existing pair to be recreated with all of its values.
    /// </summary>
    internal CertificatePair(Guid id, X509Certificate2 adminCertificate, X509Certificate2 clientCertificate, bool isActive, DateTime creationDate, string createdBy)
    {
        ID = id;
        AdminCertificate = adminCertificate;
        ClientCertificate = clientCertificate;
        _isActive = isActive;
        CreationDate = creationDate;
        CreatedBy = createdBy;
    }

    /// <summary>
    /// Generates in-memory admin and client certificates, the client certificate signed by the admin certificate.
    /// </summary>
    public static CertificatePair GenerateCertificatePair(Guid id)
    {
        X509Certificate2 adminCertificate = GenerateAdminCertificate(id);
        X509Certificate2 clientCertificate = GenerateClientCertificate(id, adminCertificate);
        return new CertificatePair(id, adminCertificate, clientCertificate);
    }

    /// <summary>
    /// Imports an Admin/Client certificate pair into named properties, checks for valid
    /// certificate pair with matching GUIDs, if valid constructs valid <see cref="CertificatePair"/>, if not will
    /// return null - MUST check object is not null.
    /// </summary>
    public static CertificatePair ImportCertificate(string filePath, string password)
    {
        // The file is read whole, so a missing path or unreadable file throws here rather than
        // returning null.
        byte[] certificatesBytes = File.ReadAllBytes(filePath);
        X509Certificate2Collection certificates = new();
        // Exportable keeps the private keys exportable so the pair can later be written out again
        // by CreateAdminExport or CreateClientExport; EphemeralKeySet keeps them in memory instead
        // of a key store.
        certificates.Import(certificatesBytes, password,
            X509KeyStorageFlags.Exportable | X509KeyStorageFlags.EphemeralKeySet);

        X509Certificate2 adminCertificate = null!;
        X509Certificate2 clientCertificate = null!;

        // Holds the GUID parsed from the first certificate whose subject suffix parses, whether
        // that is the admin or the client certificate; every later parsed suffix must match it.
        Guid adminId = Guid.Empty;

        X509Certificate2Enumerator enumerator = certificates.GetEnumerator();
        while (enumerator.MoveNext())
        {
            X509Certificate2? cert = enumerator.Current;
            string? subject;
            Guid guid;

            // Every certificate in the file must carry a private key, so a client export, which
            // holds only the public admin certificate, is rejected here as an admin import.
            if (!cert.HasPrivateKey)
            {
                return null!;
            }

            // The admin prefix is matched ignoring case, while the client prefix below uses the
            // default culture-sensitive, case-sensitive comparison.
            if (cert.SubjectName.Name.StartsWith(ADMIN_CERTIFICATE_PREFIX, StringComparison.InvariantCultureIgnoreCase))
            {
                adminCertificate = cert;
                subject = cert.SubjectName.Name.Substring(ADMIN_CERTIFICATE_PREFIX.Length);
            }
            else if (cert.SubjectName.Name.StartsWith(CLIENT_CERTIFICATE_PREFIX))
            {
                clientCertificate = cert;
                subject = cert.SubjectName.Name.Substring(CLIENT_CERTIFICATE_PREFIX.Length);
            }
            else
            {
                return null!;
            }

            // A subject suffix that does not parse as a GUID is skipped without rejecting the
            // file, and adminId then stays empty if neither suffix parses.
            if (Guid.TryParse(subject, out guid))
            {
                if (adminId == Guid.Empty)
                {
                    adminId = guid;
                }
                else if (adminId != guid)
                {
                    return null!;
                }
            }
        }

        // Both roles must be present; if the file holds two certificates of the same role, the
        // later one replaces the earlier and this check fails.
        if (adminCertificate == null || clientCertificate == null)
        {
            return null!;
        }

        // This goes through the private constructor, so an imported pair is inactive and stamped
        // with the current date and Windows user, not with the values it had when exported.
        return new CertificatePair(adminId, adminCertificate, clientCertificate);
    }

    /// <summary>
    /// Clone function, copying every value including the IsActive flag.
    /// </summary>
    public CertificatePair Clone()
    {
        // The certificate objects are shared with the original rather than copied, so only the
        // scalar values are independent in the clone.
        return new CertificatePair(ID, AdminCertificate, ClientCertificate, IsActive, CreationDate, CreatedBy);
    }

    /// <summary>
    /// Equals checks each value - by comparing certificates by Thumbprint.
    /// </summary>
    public bool Equals(CertificatePair certificatePair)
    {
        if (certificatePair == null)
        {
            return false;
        }

        // ID is not compared, so two pairs with the same certificates and metadata but different
        // IDs count as equal.
        if (certificatePair.AdminCertificate.Thumbprint != AdminCertificate.Thumbprint)
        {
            return false;
        }

        if (certificatePair.ClientCertificate.Thumbprint != ClientCertificate.Thumbprint)
        {
            return false;
        }

        if (certificatePair.IsActive != IsActive)
        {
            return false;
        }

        // The comparison is exact, so a date that lost sub-second precision in a round trip makes
        // two otherwise identical pairs unequal.
        if (certificatePair.CreationDate != CreationDate)
        {
            return false;
        }

        if (certificatePair.CreatedBy != CreatedBy)
        {
            return false;
        }

        return true;
    }

    /// <summary>
    /// Null-safe equals function.
    /// </summary>
    public static bool Equals(CertificatePair first, CertificatePair second)
    {
        // Returns true when both are null and false when only one is.
        if (first != null)
        {
            return first.Equals(second);
        }

        if (second != null)
        {
            return false;
        }

        return true;
    }

    /// <summary>
    /// Create (non-password protected) client export in PFX format, including the public part of the
    /// admin certificate.
    /// </summary>
    public byte[] CreateClientExport()
    {
        X509Certificate2Collection exportCollection = new();
        // Re-creating the admin certificate from its Cert export strips the private key, so the
        // client file carries only the admin public part.
        exportCollection.Add(new X509Certificate2(AdminCertificate.Export(X509ContentType.Cert)));
        exportCollection.Add(ClientCertificate);

        // Exported without a password, so anyone with this file can read the client private key.
        return exportCollection.Export(X509ContentType.Pfx);
    }

    /// <summary>
    /// Create (optionally password protected) admin export in PFX format.
    /// </summary>
    public byte[] CreateAdminExport(string password)
    {
        X509Certificate2Collection exportCollection = new();
        exportCollection.Add(AdminCertificate);
        exportCollection.Add(ClientCertificate);

        // A null or empty password gives an unprotected PFX holding both private keys.
        return exportCollection.Export(X509ContentType.Pfx, password);
    }

    /// <summary>
    /// Returns the name of the current Windows user.
    /// </summary>
    private string GetModifierName()
    {
        return WindowsIdentity.GetCurrent().Name;
    }

    /// <summary>
    /// Creates the self-signed admin certificate, see <see cref="CertificateSecurity"/>.
    /// </summary>
    private static X509Certificate2 GenerateAdminCertificate(Guid id)
    {
        return CertificateSecurity.GenerateSelfSignedRSACertificate($"{ADMIN_CERTIFICATE_PREFIX}{id}");
    }

    /// <summary>
    /// Creates the client certificate signed by the given certificate, see <see cref="CertificateSecurity"/>.
    /// </summary>
    private static X509Certificate2 GenerateClientCertificate(Guid id, X509Certificate2 signingCertificate)
    {
        return CertificateSecurity.GenerateSignedRSACertificate($"{CLIENT_CERTIFICATE_PREFIX}{id}", signingCertificate);
    }
}

/// <summary>
/// Extensions to <see cref="X509Certificate2"/> - Corresponding RSA Encrypt and Decrypt.
/// </summary>
internal static class CertificatePairExtensions
{
    /// <summary>
    /// RSA decryption (OAEP SHA-512) using the certificate's private key.
    /// </summary>
    internal static byte[] RSADecrypt(this X509Certificate2 certificate, byte[] input)
    {
        using System.Security.Cryptography.RSA? rsa = certificate.GetRSAPrivateKey();
        // OAEP SHA-512 must match the padding used by RSAEncrypt, otherwise decryption fails.
        return rsa!.Decrypt(input, System.Security.Cryptography.RSAEncryptionPadding.OaepSHA512);
    }

    /// <summary>
    /// RSA encryption (OAEP SHA-512) using the certificate's private key.
    /// </summary>
    internal static byte[] RSAEncrypt(this X509Certificate2 certificate, byte[] input)
    {
        using System.Security.Cryptography.RSA? rsa = certificate.GetRSAPrivateKey();
        // This uses the private key object for encryption as well, so the certificate must carry a
        // private key or rsa is null and this throws.
        return rsa!.Encrypt(input, System.Security.Cryptography.RSAEncryptionPadding.OaepSHA512);
    }
}
