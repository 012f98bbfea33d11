/*
 * Holds one process-wide RuntimeSettings instance in a static field, null until some code assigns
 * it.
 */
namespace norbetra.Properties
{
    public class Globals
    {
        private static RuntimeSettings mo_currentRuntimeSettings = null;

		public static RuntimeSettings currentRuntimeSettings {
			get { return mo_currentRuntimeSettings; }
			set { mo_currentRuntimeSettings = value; }
		}
    }
}
