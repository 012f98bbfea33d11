/*
 * Tests for RuntimeSettings. Each test uses the load helper to write a temporary XML profile of
 * Setting rows and build a RuntimeSettings from it. The tests then check key lookup, typed reads,
 * failure reporting, duplicate keys, and copying values into an ApplicationSettingsBase subclass.
 * Reads run after the file is deleted, so they rely only on what the constructor loaded.
 */
using System;
using System.Configuration;
using System.Drawing;
using System.IO;
using Xunit;

namespace norbetra.Properties.Tests {
	public class RuntimeSettingsTests {

		// Writes a profile holding one Setting row per key/value pair and loads it.
		static RuntimeSettings load( params string[] va_keysAndValues ) {
			string vs_rows = String.Empty;
			// Arguments are taken in key/value pairs, so an odd count throws when reading i + 1.
			// Values go in unescaped and must not contain XML markup characters.
			for( int i = 0; i < va_keysAndValues.Length; i += 2 )
				vs_rows += "<Setting><Key>" + va_keysAndValues[i] + "</Key><Value>" + va_keysAndValues[i + 1] + "</Value></Setting>";
			string vs_file = Path.GetTempFileName();
			File.WriteAllText( vs_file, "<Profile>" + vs_rows + "</Profile>" );
			// The finally block removes the temp file even when the constructor throws, as in the
			// duplicate-key test.
			try { return new RuntimeSettings( vs_file ); }
			finally { File.Delete( vs_file ); }
		}

		[Fact]
		public void keyExists_answers_for_the_profile_keys() {
			RuntimeSettings wo_settings = load( "name", "Ann", "size", "3" );
			Assert.True( wo_settings.keyExists( "name" ) );
			Assert.True( wo_settings.keyExists( "size" ) );
			Assert.False( wo_settings.keyExists( "colour" ) );
		}

		[Fact]
		public void typed_reads_return_the_file_values() {
			RuntimeSettings wo_settings = load( "s", "text", "b", "true", "d", "2020-05-17 13:45:00", "m", "12.5",
				"f", "0.25", "i16", "-32000", "i32", "70000", "i64", "5000000000", "named", "Red", "numeric", "#00FF00" );
			Assert.Equal( "text", wo_settings.readString( "s" ) );
			Assert.True( wo_settings.readBoolean( "b" ) );
			Assert.Equal( new DateTime( 2020, 5, 17, 13, 45, 0 ), wo_settings.readDateTime( "d" ) );
			Assert.Equal( 12.5m, wo_settings.readDecimal( "m" ) );
			Assert.Equal( 0.25, wo_settings.readDouble( "f" ) );
			Assert.Equal( (short)-32000, wo_settings.readInt16( "i16" ) );
			Assert.Equal( 70000, wo_settings.readInt32( "i32" ) );
			Assert.Equal( 5000000000L, wo_settings.readInt64( "i64" ) );
			Assert.Equal( Color.Red, wo_settings.readColor( "named" ) );
			// The test compares only the channels, because Color equality also weighs whether a
			// colour is named, so a parsed colour can differ from Color.Lime with the same
			// channels.
			Color wo_numeric = wo_settings.readColor( "numeric" );
			Assert.Equal( new[] { 0, 255, 0 }, new int[] { wo_numeric.R, wo_numeric.G, wo_numeric.B } );
		}

		[Fact]
		public void failed_reads_throw_RuntimeSettingsException_with_key_and_type() {
			// 70000 exceeds the Int16 maximum of 32767, so the read fails on range rather than on
			// format.
			RuntimeSettings wo_settings = load( "i16", "70000", "c", "notacolour" );
			RuntimeSettingsException wo_overflow = Assert.Throws<RuntimeSettingsException>( () => wo_settings.readInt16( "i16" ) );
			Assert.Equal( "i16", wo_overflow.key );
			Assert.Equal( "System.Int16", wo_overflow.dataType );
			RuntimeSettingsException wo_colour = Assert.Throws<RuntimeSettingsException>( () => wo_settings.readColor( "c" ) );
			Assert.Equal( "System.Drawing.Color", wo_colour.dataType );
			// A missing key is reported through the same exception type, with the key also named
			// in the message.
			RuntimeSettingsException wo_missing = Assert.Throws<RuntimeSettingsException>( () => wo_settings.readInt32( "absent" ) );
			Assert.Equal( "absent", wo_missing.key );
			Assert.Contains( "absent", wo_missing.Message );
		}

		[Fact]
		public void duplicate_keys_make_the_constructor_throw() {
			// ThrowsAny accepts ArgumentException or any subtype, so the exact exception type is
			// left open.
			Assert.ThrowsAny<ArgumentException>( () => load( "name", "Ann", "name", "Bob" ) );
		}

		/// <summary>
		/// Each property reads and writes the settings indexer by its own name, so these names are
		/// what profile keys must match.
		/// </summary>
		class TestSettings : ApplicationSettingsBase {
			[UserScopedSetting, DefaultSettingValue( "default name" )]
			public string name { get { return (string)this["name"]; } set { this["name"] = value; } }

			[UserScopedSetting, DefaultSettingValue( "default file" )]
			public string file { get { return (string)this["file"]; } set { this["file"] = value; } }

			[UserScopedSetting, DefaultSettingValue( "0" )]
			public int count { get { return (int)this["count"]; } set { this["count"] = value; } }

			[UserScopedSetting, DefaultSettingValue( "Black" )]
			public Color colour { get { return (Color)this["colour"]; } set { this["colour"] = value; } }
		}

		[Fact]
		public void assignSettings_overwrites_only_the_settings_named_in_the_file() {
			TestSettings wo_settings = new TestSettings();
			// The key "other" has no matching property and must be passed over. The file setting
			// is absent from the profile, so it keeps its default. The count and colour settings
			// check conversion from text.
			load( "name", "from profile", "other", "unused", "count", "42", "colour", "Red" ).assignSettings( wo_settings );
			Assert.Equal( "from profile", wo_settings.name );
			Assert.Equal( "default file", wo_settings.file );
			Assert.Equal( 42, wo_settings.count );
			Assert.Equal( Color.Red, wo_settings.colour );
		}
	}
}
