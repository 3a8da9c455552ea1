Namespace bnNETDBConnect

  ''' <summary>
  ''' The kinds of database a path is asked for; each name is a key of the [Datenbanken] section.
  ''' </summary>
  Public Enum DBArten
    ADB
    Addresses
    AdrBasisDaten
    Adress
    AdressDB
    AdressVerwaltung
    Adressdaten
    Adresse
    Adressen
    Archiv_DB
    Auftragsabwicklung
    BenutzerDaten
    Benutzerverwaltung
    DB_Journal
    DB_MobALVEDOR
    DB_PERSONAL
    DB_Wartung
    Daten
    FMTermin
    GRD_DB
    GrundDaten
    Journal
    Kontakt
    MonTermine
    Personal
    Projekt
    PsStd
    Regie
    RgStd
    SODBSQLADR
    SQLDB
    SQLDBGlob
    SQLDBUnb
    SQL_NATIVE_CLIENT
    Stamm
    StundenErfassung
    Temp
    WF
    WFSTAMM
    WFSTRUKTUR
    WaPsStd
    WartAuftraege
    Wartung
    WorkFlow
    bnNETAdrSrv
    bnPriv
    dbtAdress
    dbtHistory
    dbtJournal
    eMIC
  End Enum
End Namespace
