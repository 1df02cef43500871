/*
 * Maps a signed XML licence file to one of the licence modes. Read takes the Type, Expires and
 * SupportExpires texts and checks the Signature over them with an RSA key built from the embedded
 * modulus. Only a verified file reaches the date checks. A missing node, bad Base64, failed check,
 * unknown type or unparsable date all end in WRONGLICTYPE.
 */
using System;
using System.Globalization;
using System.Security.Cryptography;
using System.Text;
using System.Xml;

namespace Selvorix.PPLibrary.License
{
	/// <summary>
	/// The licence modes. The console names them by the first six names; the form's names are
	/// aliases of the same values.
	/// </summary>
	public enum LicenseMode
	{
		FULLVERSION,
		TRIALVERSION,
		NONLICENSEFILE,
		TRIALEXPIRED,
		SUPPORTEXPIRED,
		WRONGLICTYPE,
		/// <summary>
		/// Each alias has the same number as the value it names, so the two spellings compare
		/// equal.
		/// </summary>
		UnlimitedLicense = FULLVERSION,
		ValideLicense = TRIALVERSION,
		TrialMode = NONLICENSEFILE,
		BadLicense_TrialExpired = TRIALEXPIRED,
		BadLicense_SupportExpired = SUPPORTEXPIRED,
		BadLicense_WrongFormat = WRONGLICTYPE
	}

	/// <summary>
	/// Reads a licence file and checks its signature with the vendor's public key.
	/// </summary>
	internal static class LicenseReader
	{
		const string PublicModulus = "uKqXI/xcjtS1eZxru+rrKsLDihnVIj6CFykrbG48JBt17r74hkuDgQ7O3o87sYkNyA2To6J5EzrEOZ9LOObvBel1C+Lj2chQX2Y2IMAQ3oCoMQnBhQ5tjGczFRKyfIYfrtVB+iv7QPt9ujhASOCsFgUY5IxvAvD4anjFGihBCZUxddlRb/Sz24cV3y0/2bFIVVaXRbVk8DOV3Jx4wBmFjYoYAPxiRhMSlfkCaEtRwQLOiIWnrOJSaSQPVMQP3VdcL4TkQEuf6J1Kzbsr06pSRbWpvzF7gmXNxz3HCiLRdhCL9VvGIMCsZKHPOy7yN3G69OAT13048BLVZbQulpObPw==";

		public static LicenseMode Read(string path)
		{
			try
			{
				XmlDocument doc = new XmlDocument();
				doc.Load(path);
				string type = doc.SelectSingleNode("/License/Type").InnerText;
				string expires = doc.SelectSingleNode("/License/Expires").InnerText;
				string support = doc.SelectSingleNode("/License/SupportExpires").InnerText;
				byte[] signature = Convert.FromBase64String(doc.SelectSingleNode("/License/Signature").InnerText);
				using (RSA rsa = RSA.Create())
				{
					RSAParameters key = new RSAParameters();
					key.Modulus = Convert.FromBase64String(PublicModulus);
					key.Exponent = new byte[] { 1, 0, 1 };
					rsa.ImportParameters(key);
					// The signed bytes are the UTF-8 of the three fields joined by "|". Any change
					// to a field, to their order or to the separator makes verification fail.
					byte[] signed = Encoding.UTF8.GetBytes(type + "|" + expires + "|" + support);
					if (!rsa.VerifyData(signed, signature, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1))
						return LicenseMode.WRONGLICTYPE;
				}
				DateTime today = DateTime.Today;
				// The comparisons are strict, so a licence still counts on its expiry day. Only
				// the day after returns the expired mode.
				if (type == "Trial")
					return today > Date(expires) ? LicenseMode.TRIALEXPIRED : LicenseMode.TRIALVERSION;
				if (type == "Full")
					return today > Date(support) ? LicenseMode.SUPPORTEXPIRED : LicenseMode.FULLVERSION;
			}
			catch (Exception)
			{
			}
			return LicenseMode.WRONGLICTYPE;
		}

		static DateTime Date(string text)
		{
			// Only a four-digit year with two-digit month and day parses. Any other text throws,
			// and Read turns that into WRONGLICTYPE.
			return DateTime.ParseExact(text, "yyyy-MM-dd", CultureInfo.InvariantCulture);
		}
	}
}
