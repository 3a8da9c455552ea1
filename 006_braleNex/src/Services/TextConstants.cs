/*
 * Holds a fixed marker text as an internal constant within the assembly.
 */
namespace braleNex.Services
{
    internal static class TextConstants
    {
        public const string SensitiveDataBlocked = "***senstive data blocked***";
    }
}
