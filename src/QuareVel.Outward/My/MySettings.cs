using System.Collections.Specialized;
using System.Configuration;

namespace QuareVel.Outward.My
{
	/// <summary>
	/// The user settings of the Outward part: the column layout the explorers save on closing.
	/// </summary>
	internal sealed class MySettings : ApplicationSettingsBase
	{
		private static readonly MySettings defaultInstance = (MySettings)Synchronized(new MySettings());

		public static MySettings Default
		{
			get { return defaultInstance; }
		}

		[UserScopedSetting]
		public StringCollection DataGridViewFormColumnName
		{
			get { return (StringCollection)this["DataGridViewFormColumnName"]; }
			set { this["DataGridViewFormColumnName"] = value; }
		}
	}
}
