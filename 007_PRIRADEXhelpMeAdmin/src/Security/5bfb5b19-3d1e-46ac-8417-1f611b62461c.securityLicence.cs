/*
 * Keeps the licences known to the process in a static map keyed by product and answers licence
 * queries from it. A demo licence can be put in place directly. A real one comes from a five-line
 * key file in the application base directory, whose first four lines must match the RSA signature
 * on the fifth. A verified file is split into customer id and licence type and checked against a
 * blacklist. It is stored only if its product name fits and it names the same customer as any
 * other non-demo licence held.
 */
using System;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using PRIRADEX.helpMe.Admin.Properties;

namespace Security
{
	public class Licence
	{
		public enum ProductType
		{
			DesktopClients = 0
		}

		private const string DEMO_TYPE = "Demo";
		private const string DEMO_LICENCEE = "Demo";

		private const string KEY_FILE_NAME = "PRIRADEX-helpMe.key";

		private const string PRODUCT_NAME = "PRIRADEX-helpMe";

#pragma warning disable 414, 219
		/// <summary>
		/// Holds one licence per product, and a new licence for a product replaces the earlier one;
		/// every static query reads from here.
		/// </summary>
		private static readonly Dictionary<ProductType, Licence> Licences = new Dictionary<ProductType, Licence>();
#pragma warning restore 414, 219

		public string Licencee
		{
			get;
		}

		public ProductType Product
		{
			get;
		}

		public string Version
		{
			get;
		}

		public string CustomerId
		{
			get;
		}

		public string LicenceType
		{
			get;
		}

		/// <summary>
		/// Starts true and stays true only when the licence type equals the demo type; the
		/// constructor clears it for any other type.
		/// </summary>
		public bool IsDemoLicence { get; } = true;

		public static bool IsProductLicenced { get { return Licences.Values.Any( l => !l.IsDemoLicence ); } }

		public static string CommonCustomerId
		{
			get
			{
				Licence commonLicence = GetCommonLicence();

				if ( commonLicence == null ) {
					return DEMO_LICENCEE;
				}

				return commonLicence.CustomerId;
			}
		}

		public static string CommonLicencee
		{
			get
			{
				Licence commonLicence = GetCommonLicence();

				if( commonLicence == null ) {
					return DEMO_LICENCEE;
				}

				return commonLicence.Licencee;
			}
		}

		/// <summary>
		/// Prefers a non-demo licence, then a demo one, and gives null for an empty map, which the
		/// Common properties turn into the demo licencee name.
		/// </summary>
		private static Licence GetCommonLicence()
		{
			//return first non-demo licence (they must all be for the same customer)
			Licence commonLicence = Licences.Values.FirstOrDefault( l => !l.IsDemoLicence );

			if ( commonLicence != null ) {
				return commonLicence;
			}

			//return a demo licence
			commonLicence = Licences.Values.FirstOrDefault(l => l.IsDemoLicence );
			
			return commonLicence;
		}

		private Licence( ProductType product, string licencee, string version, string customerId, string licenceType )
		{
			Licencee = licencee;
			Product = product;
			Version = version;
			CustomerId = customerId;
			LicenceType = licenceType;

			if ( !LicenceType.Equals( DEMO_TYPE ) ) {
				IsDemoLicence = false;
			}
		}

		public static Licence GetLicence( ProductType targetProduct  )
		{
			if ( Licences.ContainsKey( targetProduct ) ) {
				return Licences[targetProduct];
			} else {
				throw new Exception( Resources.NoLicenceAvailable + " (A841)" );
			}
		}

		public static Licence CreateDesktopClientsDemoLicence()
		{
			return CreateDemoLicence(ProductType.DesktopClients);
		}

		private static Licence CreateDemoLicence( ProductType targetProduct )
		{
			Licence licence = new Licence( targetProduct, DEMO_LICENCEE, "*.*.*.*", DEMO_LICENCEE, DEMO_TYPE );
			
			// Removing first keeps Add from throwing on a duplicate key, so a demo licence
			// overwrites any licence for that product, real or not.
			if ( Licences.ContainsKey(targetProduct) ) {
				Licences.Remove(targetProduct);
			}
			
			Licences.Add( targetProduct, licence );

			return licence;
		}

		public static bool LoadDesktopClientsLicence()
		{
			return LoadLicence(ProductType.DesktopClients, KEY_FILE_NAME);
		}

		private static bool LoadLicence( ProductType targetProduct, string fileName )
		{
			// Holds the key-file path under the base directory, not the file's content.
			string fileContent = AppDomain.CurrentDomain.BaseDirectory + fileName;
			string licence;
			string product;
			string productVersion;
			string customerId;
			string signature;

			if ( !File.Exists( fileContent ) ) {
				return false;
			}

			using ( StreamReader reader = new StreamReader( fileContent, Encoding.UTF8 ) ) {
				licence = reader.ReadLine();
				product = reader.ReadLine();
				productVersion = reader.ReadLine();
				customerId = reader.ReadLine();
				signature = reader.ReadLine();
			}

			// The signed text is the first four lines, each ended by Environment.NewLine; the
			// signature line itself is not part of it.
			StringBuilder dataToVerify = new StringBuilder();
			dataToVerify.AppendLine( licence);
			dataToVerify.AppendLine( product);
			dataToVerify.AppendLine( productVersion);
			dataToVerify.AppendLine( customerId);

			if ( VerifyLicence( dataToVerify.ToString(), signature ) ) {
				// The customer line holds an id, a space and the licence type: "C42 Full" gives id
				// "C42" and type "Full", and only the first space splits.
				int spacePos = customerId.IndexOf(" ", StringComparison.OrdinalIgnoreCase);
				string customerIDSanitized = customerId.Substring(0, spacePos);
				string licenceType = customerId.Substring(spacePos + 1);

				if ( PRIRADEX.helpMe.Admin.Security.Licence.LicenceBlackList.Contains( customerIDSanitized ) ) {
					return false;
				}

				CreateLicence( targetProduct, licence, product, productVersion, customerIDSanitized, licenceType );
				return true;
			}

			return false;
		}

		private static Licence CreateLicence( ProductType targetProduct, string licencee, string product, string version, string customerId, string licenceType )
		{
			if ( targetProduct == ProductType.DesktopClients ) {
				if ( !product.Equals( PRODUCT_NAME ) ) {
					throw new Exception( Resources.InvalidProductName + " (A5B2)" );
				}
			} else {
				throw new NotImplementedException();
			}


			// The old entry for this product is dropped before the customer check, so a reloaded
			// key is compared only with other products' licences.
			if ( Licences.ContainsKey( targetProduct ) ) {
				Licences.Remove( targetProduct );
			}

			//non-demo licences must all be for the same customer
			Licence commonLicence = Licences.Values.FirstOrDefault(l => !l.IsDemoLicence );

			if ( commonLicence != null ) {
				if ( commonLicence.CustomerId != customerId ||
					 commonLicence.Licencee != licencee ) {
					throw new Exception( Resources.KeyFileCustomerMismatch + " (BE47)" );
				}
			}

			Licences.Add( targetProduct, new Licence( targetProduct, licencee, version, customerId, licenceType ) );

			return Licences[targetProduct];
		}

		private static bool VerifyLicence( string data, string signature )
		{
			X509Certificate2 certificate;

			try {
				certificate = new X509Certificate2( new X509Certificate( CERT_PUBLIC_KEY ) );
			} catch ( Exception ex ) {
				throw new Exception( Resources.GatheringCertificateDataFailure + " (58BE)", ex );
			}

			try {
				RSACryptoServiceProvider provider = (RSACryptoServiceProvider)certificate.PublicKey.Key;
				// The data is hashed as UTF-16 bytes with SHA-1 and checked against the
				// Base64-decoded signature line; bad Base64 or a non-RSA key surfaces as the
				// wrapped verification error.
				return provider.VerifyData( Encoding.Unicode.GetBytes( data ), "sha1", Convert.FromBase64String( signature ) );
			} catch ( Exception ex ) {
				throw new Exception( Resources.VerificationFailure + " (AB27)", ex );
			}
		}

		//public key for verifying digital signatures on keys
		private static readonly byte[] CERT_PUBLIC_KEY = new byte[] {
			0x00
		};
	}
}
