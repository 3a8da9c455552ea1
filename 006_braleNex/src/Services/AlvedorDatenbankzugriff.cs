/*
 * Opens and closes ALVEDOR database connections for one user given at construction. The
 * constructor builds a clsBnNETInit from Init.AppPath and the login string from GetMandantUser.
 * CreateDbConnection then resolves the database path through GetDbPath, which requires that init
 * object, and opens a clsConnDB on it. Callers hand the returned connection back to
 * DisposeDbConnection.
 */
using System;


using ALVEDOR.Basics.bnNETDBConnect;
using ALVEDOR.Basics.bnNETDbConn;

using ALVEDOR.Common.bnNETBasis;

using static braleNex.Logging;

namespace braleNex.Services
{
    internal class AlvedorDatenbankzugriff
    {
        private  short _err = 0;
        private bool _readonlyDb = false;
        private string _usr = "";
        private string _passwd = "";
        private string _user;
        private clsBnNETInit _init;
        
        public clsConnDB CreateDbConnection(DBArten datenbankArt)
        {
            var err = _err;
            var readonlyDb = _readonlyDb;
            var user = _user;
            var passwd = _passwd;
            var path = GetDbPath(datenbankArt, GetMandantUser(user),false, Init.AppPath);
            if (_init == null) { throw new Exception("clsBnNETInit nicht gefüllt");}
            var dbConn = new clsConnDB();
            // If the open fails, the error is logged together with the path and rethrown to the
            // caller.
            try { dbConn.OpenDatabase(path,ref err,ref readonlyDb,ref _usr,ref passwd); }
            catch (Exception e)
            {
                AlvedorLogger.Error("ALVEDOR Datenbankverbindung mit Pfad "+path+" konnte nicht geoeffnet werden"+Environment.NewLine+e.Message);
                throw e; }
            return dbConn;
        }

        public string GetDbPath(DBArten datenbankArt, string loginInfo, bool eigeneGrunddaten, string appPath)
        {
            if (_init == null) { throw new Exception("clsBnNETInit nicht gefüllt"); }
            // A new DBConnect is initialised for every lookup, so no path state carries over
            // between calls.
            var dbConn = new DBConnect();
            dbConn.Init(appPath, loginInfo,eigeneGrunddaten);
            return dbConn.GetDBPfad(datenbankArt);
        }

        public void DisposeDbConnection(clsConnDB dbConnection)
        {
            try { dbConnection.CloseDatabase();
                AlvedorLogger.Debug("Datenbankverbindung wurde erfolgreich geschlossen");}
            catch (Exception e) {
                AlvedorLogger.Error("Datenbankverbindung konnte nicht geschlossen werden."+Environment.NewLine+e.Message); }
            // Dispose runs even when CloseDatabase fails, because that error is only logged.
            dbConnection.Dispose();
        }

        public AlvedorDatenbankzugriff(string user)
        {
            _user = user;
            _init = new clsBnNETInit(Init.AppPath, GetMandantUser(user), false);
        }

        public string GetMandantUser(string user)
        {
            string mandant = "";
            // With Init.Mandant "M1" and user "u1" the result is "M1\tu1"; an empty Mandant yields
            // just the user.
            if (Init.Mandant != "")
            {
                mandant = Init.Mandant + "\t";
            }
            return mandant + _user;
        }
    }
}
