using Microsoft.VisualBasic.ApplicationServices;

namespace QuareVel.Outward.My
{
	/// <summary>
	/// The Windows user the part's handlers ask about (IsInRole) before logging an error.
	/// </summary>
	internal static class MyProject
	{
		private static readonly User user = new User();

		public static User User
		{
			get { return user; }
		}
	}
}
