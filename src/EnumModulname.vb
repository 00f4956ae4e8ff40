''' <summary>
''' Enumeration der ISH-Modulnamen. (muss identisch mit dem Datenbank-Index sein)
''' </summary>
''' <remarks>WICHTIG: Diese Liste kann kann beliebig erweitert werden, 
'''          darf jedoch niemals gelöscht werden, da anderenfalls 
'''          die Komponentenauswahl (für ein Modul) nicht mehr 
'''          funktioniert!!!</remarks>
Public Enum EnumModulname
    ''' <summary>
    ''' Each number is the module's database index, so existing values must not be renumbered or
    ''' reused; new modules take the next unused number, currently 21.
    ''' </summary>
    Liegenschaftsmanagement = 1
    Brandschutzmanagement = 2
    AFBManagement = 3
    Alarmierungsmanagement = 4
    Belegungsmanagement = 5
    Buechermanagement = 6
    Firmenverwaltung = 7
    Flaechenmanagement = 8
    ImmoReports = 9
    Kostenmanagement = 10
    Kunstmanagement = 11
    Aufzugsmanagement = 12
    Mietflaechenmanagement = 13
    Objektmanagement = 14
    Parkplatzmanagement = 15
    Personendatenverwaltung = 16
    ProzessDokumente = 17
    Reinigungsmanagement = 18
    Schluesselmanagement = 19
    Dokumentenmanagement = 20
End Enum
