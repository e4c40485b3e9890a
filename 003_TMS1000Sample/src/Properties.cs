using System.Collections.Generic;

namespace TMS1000Sample
{
	/// <summary>
	/// The program's settings, one value a key: Endorsement (text), Confirmation and Confirmation OK
	/// (on/off). Nothing is saved to disk.
	/// </summary>
	public class Properties
	{
		private Dictionary<string, object> m_values = new Dictionary<string, object>
		{
			{ "Endorsement", "" }, { "Confirmation", false }, { "Confirmation OK", false }
		};

		public bool GetValueBool(string key)
		{
			return (bool)m_values[key];
		}

		public string GetValueString(string key)
		{
			return (string)m_values[key];
		}

		public void SetValue(string key, object value)
		{
			m_values[key] = value;
		}
	}
}
