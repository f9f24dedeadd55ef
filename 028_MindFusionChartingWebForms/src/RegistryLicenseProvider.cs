/*
 * Decides licensing for the chart controls. At design time a license is granted only when a named
 * value exists under a registry key in the local machine hive; at run time one is always granted.
 * At design time it also flags a Chart instance as in design mode, which BarChart's list getters
 * check.
 */
using System;
using System.ComponentModel;
using Microsoft.Win32;

namespace MindFusion.Charting.WebForms
{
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
				// When the first path is missing, the same key is tried under Wow6432Node, where
				// the registry keeps 32-bit entries on 64-bit Windows.
				if (licenses == null)
					licenses = Registry.LocalMachine.OpenSubKey("Software\\Wow6432Node\\MindFusion\\ComponentLicenses");

				// The flag is set before the license decision, so it stays set even when the check
				// then fails.
				if (instance is Chart)
				{
					Chart currChart = instance as Chart;
					currChart.InDesignMode = true;
				}

				if (licenses != null && licenses.GetValue("MindFusion.Charting") != null)
					return new RegLicense(this, type);

				// With exceptions disallowed, a failed check returns null instead of throwing.
				if (allowExceptions)
					throw new LicenseException(type, instance, 
						"Couldn't get design-time license for '" + type.FullName + "'");
					
				return null;
			}
	
			// Run time never touches the registry.
			return new RuntimeRegLicense(this, type);
		}

		private class RuntimeRegLicense : License
		{
			RegistryLicenseProvider owner;
			Type type;
	
			public RuntimeRegLicense(RegistryLicenseProvider owner, Type type)
			{
				this.owner = owner;
				this.type = type;
			}

			public override string LicenseKey
			{ 
				get
				{
					// The license key is the licensed type's full name.
					return type.FullName;
				}
			}
	
			public override void Dispose()
			{
			}
		}

		private class RegLicense : License
		{
			RegistryLicenseProvider owner;
			Type type;

			public RegLicense(RegistryLicenseProvider owner, Type type)
			{
				this.owner = owner;
				this.type = type;
			}
	
			public override string LicenseKey
			{ 
				get
				{
					return type.FullName;
				}
			}

			public override void Dispose()
			{
			}
		}
	}
}
