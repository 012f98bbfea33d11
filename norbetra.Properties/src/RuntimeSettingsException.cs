/*
 * Exception raised by RuntimeSettings for a missing key or a failed conversion, carrying the
 * requested key and the target type name. Both default to empty strings unless the three-argument
 * constructor or the setters supply them.
 */
using System;

namespace norbetra.Properties {
	public class RuntimeSettingsException: Exception {

		string ms_key = String.Empty;

		string ms_dataType = String.Empty;

		#region Creators
		public RuntimeSettingsException() { }

		public RuntimeSettingsException ( string message ) : base( message ) {
		}

		public RuntimeSettingsException( string message, Exception innerException ) : base( message, innerException ) {
		}
		
		public RuntimeSettingsException( string message, string vs_key, string vs_dataType ): base( message ) {
			ms_key = vs_key;
			ms_dataType = vs_dataType;
		}
		#endregion

		public string key {
			get { return ms_key; }
			set { ms_key = value; }
		}

		public string dataType {
			get { return ms_dataType; }
			set { ms_dataType = value; }
		}

	}
}
