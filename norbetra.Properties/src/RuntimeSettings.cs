/*
 * Loads key/value settings from an XML file into a DataSet and serves typed reads by key from its
 * first table. Each read method fetches the row's "Value" through _getRowValue and converts it.
 * Any conversion failure is rethrown as a RuntimeSettingsException carrying the key and the target
 * type name. A missing key throws the same exception type with an empty type name. assignSettings
 * copies matching keys into an ApplicationSettingsBase, converting each stored string with the
 * property type's TypeConverter.
 */
using System;
using System.Data;
using System.Configuration;
using System.Drawing;

namespace norbetra.Properties {
	public class RuntimeSettings {

		private DataSet mo_dataSet = null;

		public RuntimeSettings(string vs_xmlFile) {
			mo_dataSet = new DataSet();
			mo_dataSet.ReadXml( vs_xmlFile );
			// Rows.Find works only on a table with a primary key, so keyExists and _getRowValue
			// depend on this line; setting it fails if the "Key" column holds duplicate values.
			mo_dataSet.Tables[0].PrimaryKey = new DataColumn[] { mo_dataSet.Tables[0].Columns[ColumnNames.KEY]};
		}

		/// <summary>
		/// Properties with no matching key keep their current value; a conversion failure here is
		/// not wrapped and reaches the caller as thrown by the converter.
		/// </summary>
		public void assignSettings( ApplicationSettingsBase vc_settings ) {
			foreach( SettingsProperty wo_property in vc_settings.Properties ) {
				string vs_key = wo_property.Name;
				// The stored value goes through its string form, so a Value of "42" for an Int32
				// property becomes the integer 42.
				if( keyExists( vs_key ) ) vc_settings[ vs_key ] = System.ComponentModel.TypeDescriptor.GetConverter( wo_property.PropertyType ).ConvertFromString( _getRowValue( vs_key ).ToString() );
			}
		}

		/// <summary>
		/// Column names the loaded XML must produce for lookups and reads to work.
		/// </summary>
		class ColumnNames {
			public const string KEY = "Key";
			public const string VALUE = "Value";
		}

		/// <summary>
		/// Type names reported in an exception's dataType when a conversion fails.
		/// </summary>
		class DataTypes {
			public const string STRING = "System.String";
			public const string BOOLEAN = "System.Boolean";
			public const string DATETIME = "System.DateTime";
			public const string DECIMAL = "System.Decimal";
			public const string DOUBLE = "System.Double";
			public const string INT16 = "System.Int16";
			public const string INT32 = "System.Int32";
			public const string INT64 = "System.Int64";
			public const string COLOR = "System.Drawing.Color";
		}

		public bool keyExists( string vs_key ) {
			return mo_dataSet.Tables[0].Rows.Find( vs_key ) != null;
		}

		public string readString( string vs_key ) {
			try { return Convert.ToString( _getRowValue( vs_key ) ); }
			catch( Exception ioe_exception ) when( !( ioe_exception is RuntimeSettingsException ) ) {
				_throwException( ioe_exception.Message, vs_key, DataTypes.STRING );
				return null;
			}
		}

		public bool readBoolean( string vs_key ) {
			try { return Convert.ToBoolean( _getRowValue( vs_key ) ); }
			catch( Exception ioe_exception ) when( !( ioe_exception is RuntimeSettingsException ) ) {
				_throwException( ioe_exception.Message, vs_key, DataTypes.BOOLEAN );
				return false;
			}
		}

		public DateTime readDateTime( string vs_key ) {
			try { return Convert.ToDateTime( _getRowValue( vs_key ) ); }
			catch( Exception ioe_exception ) when( !( ioe_exception is RuntimeSettingsException ) ) {
				_throwException( ioe_exception.Message, vs_key, DataTypes.DATETIME );
				return DateTime.Now;
			}
		}

		public decimal readDecimal( string vs_key ) {
			try { return Convert.ToDecimal( _getRowValue( vs_key ) ); }
			catch( Exception ioe_exception ) when( !( ioe_exception is RuntimeSettingsException ) ) {
				_throwException( ioe_exception.Message, vs_key, DataTypes.DECIMAL );
				return -1;
			}
		}

		public double readDouble( string vs_key ) {
			try { return Convert.ToDouble( _getRowValue( vs_key ) ); }
			catch( Exception ioe_exception ) when( !( ioe_exception is RuntimeSettingsException ) ) {
				_throwException( ioe_exception.Message, vs_key, DataTypes.DOUBLE );
				return -1;
			}
		}

		public Int16 readInt16( string vs_key ) {
			try { return Convert.ToInt16( _getRowValue( vs_key ) ); }
			catch( Exception ioe_exception ) when( !( ioe_exception is RuntimeSettingsException ) ) {
				_throwException( ioe_exception.Message, vs_key, DataTypes.INT16 );
				return -1;
			}
		}

		public Int32 readInt32( string vs_key ) {
			try { return Convert.ToInt32( _getRowValue( vs_key ) ); }
			catch( Exception ioe_exception ) when( !( ioe_exception is RuntimeSettingsException ) ) {
				_throwException( ioe_exception.Message, vs_key, DataTypes.INT32 );
				return -1;
			}
		}

		public Int64 readInt64( string vs_key ) {
			try { return Convert.ToInt64( _getRowValue( vs_key ) ); }
			catch( Exception ioe_exception ) when( !( ioe_exception is RuntimeSettingsException ) ) {
				_throwException( ioe_exception.Message, vs_key, DataTypes.INT64 );
				return -1;
			}
		}

		public Color readColor( string vs_key ) {
			// Color has no Convert method, so the value's string form goes through the Color
			// TypeConverter, which turns a name such as "Red" into the matching Color.
			try { return (Color)System.ComponentModel.TypeDescriptor.GetConverter( typeof( Color ) ).ConvertFromString( _getRowValue( vs_key ).ToString() ); }
			catch( Exception ioe_exception ) when( !( ioe_exception is RuntimeSettingsException ) ) {
				_throwException( ioe_exception.Message, vs_key, DataTypes.COLOR );
				return Color.Black;
			}
		}

		/// <summary>
		/// Throws instead of returning null when the key is absent, so every typed read sees either
		/// a stored value or an exception.
		/// </summary>
		private object _getRowValue( string vs_key ) {
			DataRow wo_row = mo_dataSet.Tables[0].Rows.Find( vs_key );
			if( wo_row == null ) _throwException( "No data exists for: " + vs_key, vs_key, String.Empty );
			return wo_row[ ColumnNames.VALUE ];
		}

		/// <summary>
		/// Always throws; the value returned after each call in the read methods is never reached.
		/// </summary>
		private void _throwException( string vs_message, string vs_key, string vs_dataType ) {
			throw new RuntimeSettingsException( vs_message, vs_key, vs_dataType );
		}
	}
}
