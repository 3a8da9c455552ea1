/*
 * Exposes the program's NLog loggers as shared static fields, each bound to a name that the NLog
 * configuration must target. Two of the names start lowercase ("syncLogger", "syncTermineLogger"),
 * and rules must match that spelling.
 */
#region

using NLog;

#endregion

namespace braleNex
{
    public static class Logging
    {
        public static Logger ExchangeLogger = LogManager.GetLogger("ExchangeLogger");
        public static Logger ServiceLogger = LogManager.GetLogger("ServiceLogger");
        public static Logger AlvedorLogger = LogManager.GetLogger("AlvedorLogger");

        public static Logger SyncLogger = LogManager.GetLogger("syncLogger");
        public static Logger SyncTermineLogger = LogManager.GetLogger("syncTermineLogger");
        public static Logger ProgramLogger = LogManager.GetLogger("ProgramLogger");
    }
}
