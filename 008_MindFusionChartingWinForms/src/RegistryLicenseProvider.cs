using System;
using System.ComponentModel;
using Microsoft.Win32;

namespace MindFusion.Charting.WinForms
{
	/// <summary>
	/// The licence rule of the Web Forms controls, applied to the Windows Forms ones: design time
	/// needs the registry entry, run time always gets a licence.
	/// </summary>
	public class RegistryLicenseProvider : LicenseProvider
	{
		public override License GetLicense(
			LicenseContext context,
			Type type,
			object instance,
			bool allowExceptions)
		{
			if (context.UsageMode == LicenseUsageMode.Designtime)
			{
				RegistryKey licenses = Registry.LocalMachine.OpenSubKey("Software\\MindFusion\\ComponentLicenses");
				if (licenses == null)
					licenses = Registry.LocalMachine.OpenSubKey("Software\\Wow6432Node\\MindFusion\\ComponentLicenses");

				if (licenses != null && licenses.GetValue("MindFusion.Charting") != null)
					return new RegLicense(type);

				if (allowExceptions)
					throw new LicenseException(type, instance,
						"Couldn't get design-time license for '" + type.FullName + "'");

				return null;
			}

			return new RegLicense(type);
		}

		/// <summary>
		/// A licence that carries the type name as its key and holds nothing to release.
		/// </summary>
		private class RegLicense : License
		{
			Type type;

			public RegLicense(Type type)
			{
				this.type = type;
			}

			public override string LicenseKey
			{
				get { return type.FullName; }
			}

			public override void Dispose()
			{
			}
		}
	}
}
