' Imports aircraft folders from a flight simulator's aircraft directory into a per-version
' database folder under the application data path. DraroFenImportAircraft scans and filters the
' simulator folders, then CheckAgainstExistingAircraft keeps only the folders that are absent from
' the database or whose config was written after the stored date stamp. GetAircraftDetails
' processes one chosen aircraft. It names a database folder per livery from the fltsim sections
' and fills DraroFen_AircraftProps from the simulator config and a type-specific reader. It then
' writes an aircraft.cfg plus one texture.cfg per livery. PopulateAircraftProperties reads that
' aircraft.cfg back into the same properties, and within this class WriteAircraftCfg is what
' writes it.
Imports DraroFenUtil
Imports DraroFenUtil.DraroFen_INIFile
Imports DraroFenUtil.DraroFen_String_Methods
Imports System.ComponentModel
Imports System.IO
''' <summary>
''' The shared fields airplane, mFSVersion, CallaVioPath and FSAircraftPath are set by the public
''' entry points and read by every helper that builds a path. A call therefore works on whatever
''' aircraft the previous call left there, unless it sets them itself.
''' </summary>
Public Class DraroFen_Import_Aircraft
    ''' <summary>
    ''' airplane holds a bare folder name, never a full path. mFSVersion holds the version text that
    ''' picks between the FSX and FS9 branches.
    ''' </summary>
    Dim Shared airplane, mFSVersion As String
    ''' <summary>
    ''' Wherever this class builds CallaVioPath from an application data path, it ends in a
    ''' backslash, so CallaVioPath &amp; airplane is the aircraft's database folder. FSAircraftPath
    ''' is the aircraft's own folder inside the simulator's aircraft directory.
    ''' </summary>
    Dim Shared CallaVioPath, FSAircraftPath As String
    ''' <summary>
    ''' Returns the simulator folder names that need importing, or Nothing when none qualify or an
    ''' exception occurs. Only CallaVioPath is set here. fsVersion is passed on to the comparison
    ''' step but is not stored in mFSVersion.
    ''' </summary>
    Public Shared Function DraroFenImportAircraft(ByVal DraroFenAppData As String, ByVal fsVersion As String, ByVal aircraftPath As String,
                                ByVal drarofenAcPath As String, ByVal AircraftList() As String, ByVal aircraftType As String, ByVal initialLoad As Boolean) As String()
        Dim AircraftDirectory As DirectoryInfo
        Dim tmpDir As DirectoryInfo
        Dim NewAircraftList() As String = Nothing
        Dim configName As String = "aircraft.cfg"
        Dim drarofenConfigExists, goodAircraft As Boolean
        ' c is both the count of listed folders and the next free index in NewAircraftList.
        Dim c As Integer
        goodAircraft = False
        drarofenConfigExists = False
        CallaVioPath = drarofenAcPath
        Try
            AircraftDirectory = New DirectoryInfo(aircraftPath)
            If Directory.Exists(aircraftPath) Then
                For Each tmpDir In AircraftDirectory.GetDirectories
                    ' The reserved folder names are compared after trimming and lower-casing, so
                    ' "Default " and "DEFAULT" are both skipped.
                    If tmpDir.Name.Trim.ToLower <> "default" And tmpDir.Name.Trim.ToLower <> "fsfsconv" And tmpDir.Name.Trim.ToLower <> "templates" _
                    And tmpDir.Name.Trim.ToLower <> "vip" And tmpDir.Name.Trim.ToLower <> "squawkbox" Then
                        ' ConfigExists returns the config file name to use, or Nothing, in which
                        ' case the folder is never listed.
                        configName = ConfigExists(tmpDir.FullName)
                        If Not configName Is Nothing Then
                            drarofenConfigExists = True
                        Else
                            drarofenConfigExists = False
                        End If
                        If drarofenConfigExists Then
                            ' On FS9, the sim key of fltsim.1 names the .air file checked by
                            ' ReadAirFile; a folder without that file is not listed. On other
                            ' versions, only a folder that has a panel subfolder is listed. A
                            ' folder is listed only when goodAircraft ends up False.
                            If fsVersion = "FS9" Then
                                Dim airFolderName As String
                                airFolderName = ReadIni(tmpDir.FullName & "\" & configName, "fltsim.1", "sim", False)
                                If File.Exists(tmpDir.FullName & "\" & airFolderName & ".air") Then
                                    ' goodAircraft takes ReadAirFile's result as it stands, so a
                                    ' True result there keeps the folder off the list.
                                    goodAircraft = ReadAirFile(tmpDir.FullName & "\" & airFolderName & ".air")
                                Else
                                    goodAircraft = True
                                End If
                            Else
                                If Directory.Exists(tmpDir.FullName & "\panel") Then
                                    goodAircraft = False
                                Else
                                    goodAircraft = True
                                End If
                            End If
                            If goodAircraft = False Then
                                ' ReDim Preserve grows the array by one slot per listed folder.
                                ' With three listed folders, c ends at 3 and the array holds
                                ' indexes 0 to 2.
                                ReDim Preserve NewAircraftList(c)
                                ' The name has quotes removed after trimming, so the stored entry
                                ' can differ from the folder name on disk.
                                NewAircraftList(c) = DraroFen_String_Methods.RemoveKeyValueQuotes(tmpDir.Name.Trim)
                                c += 1
                            End If
                        End If
                    End If
                Next
            End If
            'Now compare to see if aircraft already exist in the drarofen database and if so, compare date stamps
            Return CheckAgainstExistingAircraft(NewAircraftList, aircraftPath, DraroFenAppData, fsVersion)
        Catch e As Exception
            ' An exception anywhere in the scan, including GetDirectories or the .air check,
            ' yields Nothing rather than a partial list.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Filters importArray against DraroFenAppData\Airplanes\fsVersion. An entry is kept when it
    ''' has no database folder, no stored aircraft.cfg or an empty stamp. It is also kept when the
    ''' simulator config was written after the stored stamp. When the stored sleep flag no longer
    ''' matches the simulator folder, the stored aircraft.cfg is rewritten as a side effect. That
    ''' rewrite leaves the shared airplane and CallaVioPath pointing at that entry.
    ''' </summary>
    Private Shared Function CheckAgainstExistingAircraft(ByVal importArray() As String, ByVal aircraftPath As String,
                            ByVal DraroFenAppData As String, ByVal fsVersion As String) As String()
        Dim tmpDir As DirectoryInfo = Nothing
        Dim DraroFenDirInfo As DirectoryInfo = Nothing
        Dim NewImportArray() As String = Nothing
        Dim i, importCtr As Integer
        Dim FsStampDate As Date
        Dim foundIt, isCurrent, isNotSleeping As Boolean
        Dim configName As String
        Dim tempSleeping As Boolean
        Dim aircraftSleepingValue As String = Nothing
        Dim drarofenConfigExists As Boolean = False
        Dim tempStampDate As Date
        Dim tempstring(), timeString() As String
        Dim tempStampString, tstring As String
        Try
            If Not importArray Is Nothing Then
                ' Without a database folder for this version nothing has been imported yet, so the
                ' whole list is returned unchanged.
                If Directory.Exists(DraroFenAppData & "\Airplanes\" & fsVersion) Then
                    tmpDir = New DirectoryInfo(DraroFenAppData & "\Airplanes\" & fsVersion)
                    For i = 0 To importArray.Length - 1
                        foundIt = False
                        isCurrent = False
                        ' The database directory is listed again for every entry, so the work
                        ' grows with entries times stored aircraft.
                        For Each DraroFenDirInfo In tmpDir.GetDirectories
                            foundIt = (DraroFenDirInfo.Name = importArray(i))
                            If foundIt Then Exit For
                        Next

                        If foundIt Then
                            If File.Exists(DraroFenAppData & "\Airplanes\" & fsVersion & "\" & importArray(i) & "\aircraft.cfg") Then
                                ' Config_Date_Stamp is the text of the simulator config's last
                                ' write time, as stored by PopBaseAircraftSettings and
                                ' WriteAircraftCfg.
                                tempStampString = ReadIni(DraroFenAppData & "\Airplanes\" & fsVersion & "\" & importArray(i) & "\aircraft.cfg", _
                                     "Aircraft Details", "Config_Date_Stamp")
                                ' A missing or empty stamp means the entry cannot be compared, so
                                ' the Else branch below keeps it for import.
                                If Not tempStampString Is Nothing And tempStampString <> "" Then
                                    Try
                                        ' CDate parses with the current culture, so a stamp
                                        ' written under a different day/month order can fail here.
                                        tempStampDate = CDate(tempStampString)
                                    Catch ex As Exception
                                        ' The fallback swaps the first two slash-separated fields
                                        ' and keeps only the first two space-separated parts after
                                        ' the year, turning "A/B/Y T" into "B/A/Y T". If this
                                        ' parse fails too, the outer Catch drops the whole result.
                                        tempstring = tempStampString.Split("/")
                                        tstring = tempstring(2)
                                        timeString = tstring.Split(" ")
                                        tstring = tempstring(1) & "/" & tempstring(0) & "/" & timeString(0) & " " & timeString(1)
                                        tempStampDate = CDate(tstring)
                                    End Try
                                    ' The simulator folder is checked again because its config may
                                    ' have been renamed between aircraft.cfg and aircraft.sleep
                                    ' since import.
                                    configName = ConfigExists(aircraftPath & "\" & importArray(i))
                                    If Not configName Is Nothing Then
                                        drarofenConfigExists = True
                                    Else
                                        drarofenConfigExists = False
                                    End If
                                    FsStampDate = File.GetLastWriteTime(aircraftPath & "\" & importArray(i) & "\" & configName)
                                    ' The difference is counted in whole seconds from the stamp to
                                    ' the file time. With a stamp at 10:00:00 and a file written
                                    ' at 10:00:05, the result is 5 and the entry is kept. A file
                                    ' written in the same second gives 0 and the entry is dropped.
                                    isCurrent = (DateDiff(DateInterval.Second, tempStampDate, FsStampDate) > 0)
                                    'check if sleeping is still consistent
                                    If configName.EndsWith(".sleep") Then
                                        tempSleeping = True
                                    Else
                                        tempSleeping = False
                                    End If
                                    ' A missing Sleeping key leaves aircraftSleepingValue as
                                    ' Nothing, which forces the rewrite below.
                                    aircraftSleepingValue = ReadIni(DraroFenAppData & "\Airplanes\" & fsVersion & "\" & importArray(i) & "\aircraft.cfg", "Aircraft Details", "Sleeping")
                                    If aircraftSleepingValue Is Nothing Then
                                        isNotSleeping = True
                                    Else
                                        ' CBool accepts the "True"/"False" text that
                                        ' WriteAircraftCfg writes for this key.
                                        If CBool(aircraftSleepingValue) <> tempSleeping Then
                                            isNotSleeping = True
                                        Else
                                            isNotSleeping = False
                                        End If
                                    End If
                                    If isNotSleeping = True Then
                                        ' The stored values are loaded first, so the rewrite keeps
                                        ' them and changes only Sleeping. Config_Date_Stamp is
                                        ' read back here too, so the old stamp survives the
                                        ' rewrite. No livery folder is passed, so the texture
                                        ' fields are not reloaded.
                                        PopulateAircraftProperties(DraroFenAppData & "\Airplanes\" & fsVersion & "\" & importArray(i))
                                        ' These shared assignments aim WriteAircraftCfg at this
                                        ' entry's database folder, and they stay set after the
                                        ' function returns.
                                        CallaVioPath = DraroFenAppData & "\Airplanes\" & fsVersion & "\"
                                        airplane = importArray(i)
                                        DraroFen_AircraftProps.Sleeping = tempSleeping
                                        WriteAircraftCfg()
                                    End If
                                Else
                                    ' No usable stamp, so the entry is treated as new.
                                    isCurrent = True
                                End If
                            Else
                                ' The database folder exists but has no aircraft.cfg, so the entry
                                ' is imported again.
                                isCurrent = True
                            End If
                        Else
                            ' Not in the database at all, so the entry is a new import.
                            isCurrent = True
                        End If
                        If isCurrent Then
                            ReDim Preserve NewImportArray(importCtr)
                            NewImportArray(importCtr) = importArray(i)
                            importCtr += 1
                        End If
                    Next
                Else
                    NewImportArray = importArray
                End If
            End If
        Catch e As Exception
            ' Any exception discards every entry, including those already accepted, and the caller
            ' receives Nothing.
            NewImportArray = Nothing
        End Try
        If Not tmpDir Is Nothing Then tmpDir = Nothing
        If Not DraroFenDirInfo Is Nothing Then DraroFenDirInfo = Nothing
        Return NewImportArray
    End Function
    ''' <summary>
    ''' Returns the name of the config file to use, not its path. aircraft.cfg wins over
    ''' aircraft.sleep, which wins over sim.cfg. sim.cfg counts only when its fltsim.1 section has a
    ''' texture key. A folder holding both aircraft.cfg and aircraft.sleep yields "aircraft.cfg".
    ''' </summary>
    Private Shared Function ConfigExists(ByVal filepath As String) As String
        Dim tmpString As String
        ConfigExists = Nothing
        If File.Exists(filepath & "\aircraft.cfg") Then
            ConfigExists = "aircraft.cfg"
        ElseIf File.Exists(filepath & "\aircraft.sleep") Then
            ConfigExists = "aircraft.sleep"
        ElseIf File.Exists(filepath & "\sim.cfg") Then
            tmpString = ReadIni(filepath & "\sim.cfg", "fltsim.1", "texture")
            If Not tmpString Is Nothing Then ConfigExists = "sim.cfg"
        End If
    End Function
    ''' <summary>
    ''' Imports one aircraft into the database. It sets the shared airplane, FSAircraftPath and
    ''' mFSVersion, then CallaVioPath, which every later helper in the chain reads. Any version
    ''' other than "FSX" selects the FS9 database folder.
    ''' </summary>
    Public Shared Sub GetAircraftDetails(ByVal aircraftPath As String, ByVal AppDataPath As String, ByVal aircraft As String, ByVal fsVersion As String)
        'this sub is called when user clicks on an aircraft variation from fs CFG
        Dim drarofenConfigExists As Boolean
        Dim fsTextureArray() As String = Nothing
        Dim tempArray() As String = Nothing
        Dim configName As String = "aircraft.cfg"

        airplane = aircraft
        FSAircraftPath = aircraftPath & "\" & airplane
        mFSVersion = fsVersion

        If mFSVersion = "FSX" Then
            CallaVioPath = AppDataPath & "\Airplanes\FSX\"
        Else
            CallaVioPath = AppDataPath & "\Airplanes\FS9\"
        End If

        ' With no usable config in the simulator folder, nothing is created or written.
        configName = ConfigExists(FSAircraftPath)
        If Not configName Is Nothing Then
            drarofenConfigExists = True
        Else
            drarofenConfigExists = False
        End If
        If drarofenConfigExists Then
            ' This list supplies database folder names built from the fltsim titles. The next call
            ' lists the simulator's own texture folders from the texture keys and may reset
            ' configName through ByRef.
            fsTextureArray = GetTextureFolderNames(configName, False, AppDataPath)
            ' For a folder that holds only aircraft.sleep, this returns Nothing, and
            ' CreateDirectories then skips the thumbnail copies.
            tempArray = GetFSTextureFolderNames(configName, False) 'this reads the aircraft.cfg file or sim.cfg if slf
            ' Nothing here means the first fltsim title could not be read, so no folders or files
            ' are produced.
            If Not fsTextureArray Is Nothing Then
                ' The order matters here. Folders must exist before texture.cfg is written into
                ' them, and the base settings must be filled before PopAircraftPerfSettings writes
                ' aircraft.cfg. The texture step runs last, so it sees whatever
                ' DraroFen_AircraftProps.Engines the perf step left.
                CreateDirectories(AppDataPath, fsTextureArray, tempArray, configName, False)
                PopBaseAircraftSettings(configName)
                PopAircraftPerfSettings(AppDataPath, aircraftPath, configName)
                PopAircraftTextureSettings(fsTextureArray, AppDataPath, aircraftPath, configName, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds one database folder name per fltsim section from its title, reading from the shared
    ''' FSAircraftPath. The configName argument is not changed here despite ByRef.
    ''' </summary>
    Public Shared Function GetTextureFolderNames(ByRef configName As String, ByVal newTexture As Boolean,
                                   ByVal AppDataPath As String, Optional ByVal aircraftPath As String = Nothing) As String()
        'gets folder names from sim.cfg or aircraft.cfg
        Dim j As Integer
        Dim textureFolderArray() As String = Nothing
        Dim tmpString As String
        ' When newTexture is False, the caller must already have set FSAircraftPath, as
        ' GetAircraftDetails does.
        If newTexture = True Then
            FSAircraftPath = aircraftPath
        End If

        If Directory.Exists(FSAircraftPath) Then
            Try
                j = 0
                ' Sections are read from fltsim.0 upward until a read gives Nothing, so a gap in
                ' the numbering ends the list early.
                Do While 1 = 1
                    tmpString = ReadIni(FSAircraftPath & "\" & configName, "fltsim." & j, "title")
                    ' InStr on a Nothing string returns 0, so this test is harmless before the
                    ' Nothing check. The "/" is replaced so the title can serve as a single folder
                    ' name.
                    If InStr(tmpString, "/", CompareMethod.Text) > 0 Then
                        tmpString = ChangeChar(tmpString, "/", "-")
                    End If
                    If tmpString Is Nothing Then Exit Do
                    ReDim Preserve textureFolderArray(j)
                    ' An empty title maps to plain "texture". A title such as "Blue Livery" maps
                    ' to "texture.Blue Livery".
                    If tmpString.Trim = "" Then
                        textureFolderArray(j) = "texture"
                    Else
                        textureFolderArray(j) = "texture" & "." & RemoveKeyValueQuotes(tmpString)
                    End If
                    j += 1
                Loop
            Catch e As Exception
                ' An exception returns whatever names were collected before it.
                Return textureFolderArray
            End Try
        End If
        Return textureFolderArray
    End Function
    ''' <summary>
    ''' Builds the simulator's texture folder names from each fltsim section's texture key, in the
    ''' same order as GetTextureFolderNames. Index j in both lists therefore refers to the same
    ''' livery. The configName argument is overwritten with the file actually read.
    ''' </summary>
    Public Shared Function GetFSTextureFolderNames(ByRef configName As String, ByVal newTexture As Boolean,
                               Optional ByVal aircraftPath As String = Nothing) As String()
        'gets folder names from sim.cfg or aircraft.cfg
        Dim tmpSimString As String
        Dim hasSimFile As Boolean
        Dim j As Integer
        Dim FSTextureArray() As String = Nothing
        Dim tmpString As String

        If newTexture = True Then
            FSAircraftPath = aircraftPath
        End If

        If Directory.Exists(FSAircraftPath) Then
            ' aircraft.cfg is preferred. sim.cfg is used only when its fltsim.1 section has a
            ' texture key.
            If File.Exists(FSAircraftPath & "\aircraft.cfg") Then
                configName = "aircraft.cfg"
                hasSimFile = True
            ElseIf File.Exists(FSAircraftPath & "\sim.cfg") Then
                tmpSimString = ReadIni(FSAircraftPath & "\sim.cfg", "fltsim.1", "texture")
                If Not tmpSimString Is Nothing Then
                    configName = "sim.cfg"
                    hasSimFile = True
                Else
                    hasSimFile = False
                End If
            Else
                ' With neither file present, including a folder with only aircraft.sleep, there
                ' are no texture folders to report.
                hasSimFile = False
                Return Nothing
            End If
            j = 0
            Do While 1 = 1
                ' A texture value of "1" gives "texture.1", and an empty value gives "texture",
                ' matching the simulator's texture folder naming.
                tmpString = ReadIni(FSAircraftPath & "\" & configName, "fltsim." & j, "texture")
                If InStr(tmpString, "/", CompareMethod.Text) > 0 Then
                    tmpString = ChangeChar(tmpString, "/", "-")
                End If
                If tmpString Is Nothing Then Exit Do
                ReDim Preserve FSTextureArray(j)
                If tmpString.Trim = "" Then
                    FSTextureArray(j) = "texture"
                Else
                    FSTextureArray(j) = "texture" & "." & RemoveKeyValueQuotes(tmpString)
                End If
                j += 1
            Loop
        End If
        Return FSTextureArray
    End Function
    ''' <summary>
    ''' Creates the aircraft's database folder and one subfolder per livery, copying each livery's
    ''' thumbnail from the simulator folder at the same index. When newTexture is True, the caller's
    ''' name, version and path replace the shared state first.
    ''' </summary>
    Public Shared Sub CreateDirectories(ByVal AppDataPath As String, ByVal textureFolderArray() As String,
                                         ByVal FSTextureFolderArray() As String, ByVal configName As String,
                                         ByVal newTexture As Boolean, Optional ByVal aircraftName As String = Nothing, Optional ByVal fsversion As String = "FSX",
                                         Optional ByVal aircraftPath As String = Nothing)
        Dim j As Integer
        Dim x As String
        If newTexture = True Then
            If fsversion = "FSX" Then
                CallaVioPath = AppDataPath & "\Airplanes\FSX\"
            Else
                CallaVioPath = AppDataPath & "\Airplanes\FS9\"
            End If
            airplane = aircraftName
            FSAircraftPath = aircraftPath
        End If

        ' The parent folder is created first so the livery subfolders below can be created inside
        ' it.
        If Not Directory.Exists(CallaVioPath & airplane) Then
            Directory.CreateDirectory(CallaVioPath & airplane)
        End If
        ' textureFolderArray must not be Nothing, since its Length is read here.
        ' GetAircraftDetails checks this before calling.
        For j = 0 To textureFolderArray.Length - 1
            ' Only a freshly created folder receives a thumbnail, so folders that already exist
            ' keep their contents. The non-overwriting File.Copy therefore never meets an existing
            ' target.
            If Not Directory.Exists(CallaVioPath & airplane & "\" & textureFolderArray(j)) Then
                Directory.CreateDirectory(CallaVioPath & airplane & "\" & textureFolderArray(j))
                If Not FSTextureFolderArray Is Nothing Then
                    ' FSTextureFolderArray(j) is the simulator texture folder for the same fltsim
                    ' section as textureFolderArray(j).
                    If File.Exists(FSAircraftPath & "\" & FSTextureFolderArray(j) & "\thumbnail.jpg") Then
                        x = FSAircraftPath & "\" & FSTextureFolderArray(j) & "\thumbnail.jpg"
                        File.Copy(x, CallaVioPath & airplane & "\" & textureFolderArray(j) & "\thumbnail.jpg")
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Any failure, such as a missing key or a non-numeric value, ends this sub quietly. Properties
    ''' after that point keep their previous values, but the path, date stamp and sleep flag are
    ''' set first, so they always belong to this aircraft.
    ''' </summary>
    Private Shared Sub PopBaseAircraftSettings(ByVal configName As String)
        ' These three values do not come from INI parsing, so they are in place even when a later
        ' read fails.
        DraroFen_AircraftProps.FS_Aircraft_Path = FSAircraftPath
        ' This is the time CheckAgainstExistingAircraft later compares with the file's current
        ' last write time.
        DraroFen_AircraftProps.Config_Date_Stamp = File.GetLastWriteTime(FSAircraftPath & "\" & configName).ToString
        DraroFen_AircraftProps.Sleeping = configName.EndsWith(".sleep")
        Try
            DraroFen_AircraftProps.Flaps_Up_Stall_Speed = CSng(FixRegionalDecimal(ReadIni(FSAircraftPath & "\" & configName, "Reference Speeds",
                                "flaps_up_stall_speed")))
            DraroFen_AircraftProps.Full_Flaps_Stall_Speed = CSng(FixRegionalDecimal(ReadIni(FSAircraftPath & "\" & configName, "Reference Speeds",
                                "full_flaps_stall_speed")))
            DraroFen_AircraftProps.Cruise_Speed = CSng(FixRegionalDecimal(ReadIni(FSAircraftPath & "\" & configName, "Reference Speeds",
                                    "cruise_speed")))
            DraroFen_AircraftProps.Max_Mach = CSng(FixRegionalDecimal(ReadIni(FSAircraftPath & "\" & configName, "Reference Speeds",
                                        "max_mach")))
            DraroFen_AircraftProps.Max_Indicated_Speed = CInt(FixRegionalDecimal(ReadIni(FSAircraftPath & "\" & configName, "Reference Speeds",
                                        "max_indicated_speed")))
            DraroFen_AircraftProps.Max_Gross_Weight_Lbs = CDbl(FixRegionalDecimal(ReadIni(FSAircraftPath & "\" & configName, "WEIGHT_AND_BALANCE",
                                "max_gross_weight")))
            ' Kilograms are pounds divided by 2.2, so a max gross weight of 2200 lbs becomes 1000
            ' kg.
            DraroFen_AircraftProps.Max_Gross_Weight_Kgs = DraroFen_AircraftProps.Max_Gross_Weight_Lbs / CSng(FixRegionalDecimal(CStr(2.2)))
            DraroFen_AircraftProps.Empty_Weight_Lbs = CDbl(FixRegionalDecimal(ReadIni(FSAircraftPath & "\" & configName, "WEIGHT_AND_BALANCE",
                                "empty_weight")))
            DraroFen_AircraftProps.Empty_Weight_Kgs = DraroFen_AircraftProps.Empty_Weight_Lbs / CSng(FixRegionalDecimal("2.2"))
            ' GetEngineType must run first, because the engine count is skipped for type "None".
            GetEngineType(configName)
            If DraroFen_AircraftProps.Engine_Type = "None" Then
                DraroFen_AircraftProps.Num_Engines = 0
            Else
                GetNumEngines(configName)
            End If
            ' The custom cabin name is kept from any earlier import, since WriteAircraftCfg will
            ' replace that file.
            If File.Exists(CallaVioPath & airplane & "\aircraft.cfg") Then
                DraroFen_AircraftProps.Cust_Cabin_File_Name = ReadIni(CallaVioPath & airplane & "\aircraft.cfg", "Aircraft Details",
                                            "Cust_Cabin_File_Name")
            End If
            ' In VB, Nothing = "" is True, so a missing value and an empty value both become
            ' "None".
            If DraroFen_AircraftProps.Cust_Cabin_File_Name Is Nothing Or DraroFen_AircraftProps.Cust_Cabin_File_Name = "" Then
                DraroFen_AircraftProps.Cust_Cabin_File_Name = "None"
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Counts consecutive Engine.N keys from Engine.0. Engine.0 and Engine.1 present with Engine.2
    ''' absent gives Num_Engines = 2. When Engine.0 is absent, Num_Engines keeps its previous value.
    ''' </summary>
    Private Shared Sub GetNumEngines(ByVal configName As String)
        Dim tmpString As String
        Dim j As Integer
        'get number of engines
        Do While 1 = 1
            tmpString = ReadIni(FSAircraftPath & "\" & configName, "GeneralEngineData",
                                        "Engine." & j)
            If tmpString Is Nothing Then Exit Do
            j += 1
            DraroFen_AircraftProps.Num_Engines = j
        Loop
    End Sub
    ''' <summary>
    ''' Maps the numeric engine_type key to a text label. The string from ReadIni converts
    ''' implicitly to Integer, so a Nothing result becomes 0, which reads as Piston. Non-numeric
    ''' text raises an exception in PopBaseAircraftSettings's Try. Values outside 0 to 5 leave
    ''' Engine_Type unchanged.
    ''' </summary>
    Private Shared Sub GetEngineType(ByVal configName As String)
        Dim engine_type As Integer
        engine_type = ReadIni(FSAircraftPath & "\" & configName, "GeneralEngineData",
                            "engine_type")
        Select Case engine_type
            Case 0
                DraroFen_AircraftProps.Engine_Type = "Piston"
            Case 1
                DraroFen_AircraftProps.Engine_Type = "Jet"
            Case 2
                DraroFen_AircraftProps.Engine_Type = "None"
            Case 3
                DraroFen_AircraftProps.Engine_Type = "Helo-Turbine"
            Case 4
                DraroFen_AircraftProps.Engine_Type = "Rocket"
            Case 5
                DraroFen_AircraftProps.Engine_Type = "Turboprop"
        End Select
    End Sub
    ''' <summary>
    ''' This writes aircraft.cfg, so the base settings must already be in DraroFen_AircraftProps.
    ''' </summary>
    Public Shared Sub PopAircraftPerfSettings(ByVal AppDataPath As String, ByVal aircraftPath As String, ByVal configName As String)
        'get performance settings from the aircraft's config file
        Dim tmpPerfData As String
        ' aircraftPath is the parent aircraft directory, so the shared airplane name is joined to
        ' reach the config. The performance text may be Nothing when the key is absent.
        tmpPerfData = ReadIni(aircraftPath & "\" & airplane & "\" & configName, "General", "performance")
        PopAircraftProps(tmpPerfData, aircraftPath, False, False)
        WriteAircraftCfg()
    End Sub
    ''' <summary>
    ''' Dispatches to a type-specific reader chosen by the aircraft folder name. The name is the
    ''' aircraft argument when newAircraft is True, otherwise the shared airplane. Some readers take
    ''' the performance text, others the folder path or a model number.
    ''' </summary>
    Public Shared Sub PopAircraftProps(ByVal tmpPerfData As String, ByVal aircraftPath As String, ByVal engineOnly As Boolean,
                                       ByVal newAircraft As Boolean, Optional ByVal aircraft As String = "")
        Dim tmpAirplane As String
        If newAircraft Then
            tmpAirplane = aircraft
        Else
            tmpAirplane = airplane
        End If
        ' Exact names are matched after upper-casing, so folder case does not matter for these
        ' cases.
        Select Case tmpAirplane.ToUpper
            Case "LVLD_B763"
                Call FSX_LevelD767.PopAircraftProps(tmpPerfData, engineOnly)
            Case "FLIGHT ONE ATR 72-500"
                Call FSX_Flight1Atr.PopAircraftProps(tmpPerfData, aircraftPath, engineOnly)
            Case "REALAIR SF-260"
                ' The SF-260 reader receives the folder path instead of the performance text, and
                ' the Boolean selects the left-seat variant.
                Call Aircraft_RealAir_SF_260.PopAircraftProps(aircraftPath, False, engineOnly)
            Case "REALAIR SF-260 LEFT SEAT"
                Call Aircraft_RealAir_SF_260.PopAircraftProps(aircraftPath, True, engineOnly)
            Case "F1 SUPER 80"
                Call FSX_F1Super80.PopAircraftProps(tmpPerfData, engineOnly)
            Case "PMDG EXPRESS B1900C", "PMDG EXPRESS B1900C-CARGO",
                "PMDG EXPRESS B1900C-FREIGHT", "PMDG EXPRESS B1900D"
                Call FS9_PMDG1900.PopAircraftProps(tmpPerfData, engineOnly)
            Case "PMDG737-600"
                Call FS9_PMDG737.PopAircraftProps(tmpPerfData, engineOnly, 600)
            Case "PMDG737-700", "PMDG737-700-WINGLETS"
                Call FS9_PMDG737.PopAircraftProps(tmpPerfData, engineOnly, 700)
            Case "PMDG737-800", "PMDG737-800-WINGLETS"
                Call FS9_PMDG737.PopAircraftProps(tmpPerfData, engineOnly, 800)
            Case "PMDG737-900"
                Call FS9_PMDG737.PopAircraftProps(tmpPerfData, engineOnly, 900)
            Case "PSSA319", "PSSA320", "PSSA321"
                Call FS9_PSSA320.PopAircraftProps(tmpPerfData, engineOnly)
            Case "PSS-A330-200"
                Call FS9_PSSA330.PopAircraftProps(engineOnly, 200)
            Case "PSS-A330-300"
                Call FS9_PSSA330.PopAircraftProps(engineOnly, 300)
            Case "PSS-A340-200"
                Call FS9_PSSA340.PopAircraftProps(engineOnly, 200)
            Case "PSS-A340-300"
                Call FS9_PSSA340.PopAircraftProps(engineOnly, 300)
            Case "PSS-B772LR", "PSS-B772RF", "PSS-B772ER"
                Call FS9_PSS777.PopAircraftProps(tmpPerfData, engineOnly)
            Case "PSS-B752P", "PSS-B752R", "PSS-B753P", "PSS-B753R" 'use the same data as the tourers
                Call FS9_PSS757.PopAircraftProps(tmpPerfData, engineOnly)
            Case "PSS-B75FP", "PSS-B75FR"
                Call FS9_PSS757F.PopAircraftProps(tmpPerfData, engineOnly)
            Case "PMDG747-400", "PMDG747-400F"
                Call FS_PMDG744.PopAircraftProps(tmpPerfData, engineOnly)
            Case Else
                ' The substring tests run in order, and the first match wins. A name containing
                ' both IRIS and ASHA goes to FS_IRIS, and anything unmatched goes to FS_Other.
                If InStr(tmpAirplane, "IRIS", CompareMethod.Text) > 0 Then
                    Call FS_IRIS.PopAircraftProps(tmpPerfData, engineOnly)
                ElseIf InStr(tmpAirplane, "ASHA", CompareMethod.Text) > 0 Then
                    Call FS_ASHA.PopAircraftProps(tmpPerfData, engineOnly)
                ElseIf InStr(tmpAirplane, "CLS_", CompareMethod.Text) > 0 Then
                    Call FS_CLS.PopAircraftProps(tmpPerfData, engineOnly)
                ElseIf InStr(tmpAirplane.ToLower, "feel", CompareMethod.Text) > 0 Then
                    Call FS_FeelThere.PopAircraftProps(tmpPerfData, engineOnly)
                Else
                    Call FS_Other.PopAircraftProps(tmpPerfData, engineOnly)
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Writes one texture.cfg per livery folder from that livery's fltsim section. It also creates
    ''' a maint_log.cfg in each livery folder that lacks one. The Engines line is chosen per
    ''' aircraft type from DraroFen_AircraftProps.Engines.
    ''' </summary>
    Public Shared Sub PopAircraftTextureSettings(ByVal textureFolderArray() As String, ByVal AppDataPath As String, _
            ByVal aircraftPath As String, ByVal configName As String, ByVal newTexture As Boolean, Optional ByVal aircraftName As String = "", _
            Optional ByVal fsversion As String = "FSX")
        ' The eight lines are the section header, five ui fields, Engines and Description.
        Dim tmpArray(7) As String
        Dim j As Integer
        Dim tmpEngineArray() As String = Nothing
        If newTexture Then
            mFSVersion = fsversion
            If mFSVersion = "FSX" Then
                CallaVioPath = AppDataPath & "\Airplanes\FSX\"
            Else
                CallaVioPath = AppDataPath & "\Airplanes\FS9\"
            End If
            airplane = aircraftName
        End If
        ' For these types, Engines holds several engine names joined by ":". "A:B:C" splits into
        ' indexes 0 to 2, which the branches below pick from by keyword.
        If airplane.ToUpper = "LVLD_B763" Or airplane = "PMDG747-400" Or airplane = "PMDG747-400F" Or InStr(airplane.ToUpper, "PSS", CompareMethod.Text) > 0 Then
            tmpEngineArray = DraroFen_AircraftProps.Engines.Trim.Split(":")
        End If
        If Not textureFolderArray Is Nothing Then
            For j = 0 To textureFolderArray.Length - 1
                tmpArray(0) = "[Texture]"
                ' aircraftPath is the parent aircraft directory. Section fltsim.j matches
                ' textureFolderArray(j), since both lists were built in fltsim order.
                tmpArray(1) = "Manufacturer=" & RemoveKeyValueQuotes(ReadIni(aircraftPath & "\" & airplane & "\" & configName, "fltsim." & j,
                        "ui_manufacturer"))
                tmpArray(2) = "Type=" & RemoveKeyValueQuotes(ReadIni(aircraftPath & "\" & airplane & "\" & configName, "fltsim." & j,
                        "ui_type"))
                tmpArray(3) = "Variation=" & RemoveKeyValueQuotes(ReadIni(aircraftPath & "\" & airplane & "\" & configName, "fltsim." & j,
                        "ui_variation"))
                tmpArray(4) = "TypeRole=" & RemoveKeyValueQuotes(ReadIni(aircraftPath & "\" & airplane & "\" & configName, "fltsim." & j,
                        "ui_typerole"))
                tmpArray(5) = "Title=" & RemoveKeyValueQuotes(ReadIni(aircraftPath & "\" & airplane & "\" & configName, "fltsim." & j,
                            "title"))
                'get the enginname if possible
                If airplane.ToUpper = "LVLD_B763" Then
                    If Not tmpEngineArray Is Nothing Then
                        If j <= tmpEngineArray.Length - 1 Then
                            tmpArray(6) = "Engines=" & tmpEngineArray(j)
                        Else
                            tmpArray(6) = "Engines=No Data"
                        End If
                    End If
                ElseIf airplane.ToUpper = "PMDG747-400" Or airplane = "PMDG747-400F" Then
                    Select Case mFSVersion
                        Case "FSX"
                            ' tmpArray(2) is "Type=" plus ui_type, so Right takes the last two
                            ' characters of the ui_type value, lower-cased. A ui_type ending in
                            ' "GE" selects index 0.
                            Select Case Right(tmpArray(2).Trim.ToLower, 2)
                                Case "ge"
                                    tmpArray(6) = "Engines=" & tmpEngineArray(0)
                                Case "rr"
                                    tmpArray(6) = "Engines=" & tmpEngineArray(1)
                                Case "pw"
                                    tmpArray(6) = "Engines=" & tmpEngineArray(2)
                                Case Else
                                    tmpArray(6) = "Engines=No Data"
                            End Select
                        Case "FS9"
                            ' For FS9 the keyword may appear anywhere in the Type line,
                            ' case-insensitively. "RB" selects index 1.
                            If InStr(tmpArray(2), "GE", CompareMethod.Text) > 0 Then
                                tmpArray(6) = "Engines=" & tmpEngineArray(0)
                            ElseIf InStr(tmpArray(2), "RB", CompareMethod.Text) > 0 Then
                                tmpArray(6) = "Engines=" & tmpEngineArray(1)
                            ElseIf InStr(tmpArray(2), "PW", CompareMethod.Text) > 0 Then
                                tmpArray(6) = "Engines=" & tmpEngineArray(2)
                            Else
                                tmpArray(6) = "Engines=No Data"
                            End If
                    End Select
                ElseIf airplane.ToUpper = "PSSA319" Or airplane.ToUpper = "PSSA320" Then
                    ' For A319 and A320, the Variation line picks the engine: IAE gives index 0
                    ' and CFM gives index 1.
                    If InStr(tmpArray(3), "IAE", CompareMethod.Text) > 0 Then
                        tmpArray(6) = "Engines=" & tmpEngineArray(0)
                    ElseIf InStr(tmpArray(3), "CFM", CompareMethod.Text) > 0 Then
                        tmpArray(6) = "Engines=" & tmpEngineArray(1)
                    Else
                        tmpArray(6) = "Engines=No Data"
                    End If
                ElseIf airplane.ToUpper = "PSS-A330-200" Or airplane.ToUpper = "PSS-A330-300" Then
                    If InStr(tmpArray(3), "GE", CompareMethod.Text) > 0 Then
                        tmpArray(6) = "Engines=" & tmpEngineArray(0).Trim
                    ElseIf InStr(tmpArray(3), "PW", CompareMethod.Text) > 0 Then
                        tmpArray(6) = "Engines=" & tmpEngineArray(1).Trim
                    ElseIf InStr(tmpArray(3), "RR", CompareMethod.Text) > 0 Then
                        tmpArray(6) = "Engines=" & tmpEngineArray(2).Trim
                    Else
                        tmpArray(6) = "Engines=No Data"
                    End If
                ElseIf airplane.ToUpper = "PSSA321" Then
                    ' For A321 the index order is the reverse: CFM gives index 0 and IAE gives
                    ' index 1.
                    If InStr(tmpArray(3), "IAE", CompareMethod.Text) > 0 Then
                        tmpArray(6) = "Engines=" & tmpEngineArray(1)
                    ElseIf InStr(tmpArray(3), "CFM", CompareMethod.Text) > 0 Then
                        tmpArray(6) = "Engines=" & tmpEngineArray(0)
                    Else
                        tmpArray(6) = "Engines=No Data"
                    End If
                ElseIf airplane.ToUpper = "PSS-B772LR" Or airplane.ToUpper = "PSS-B772RF" Or airplane.ToUpper = "PSS-B772ER" Then
                    tmpArray(6) = "Engines=" & tmpEngineArray(0)
                ElseIf DraroFen_AircraftProps.Engines = "No Data" Then
                    ' Without stored engine data, a summary is built from the count and type, such
                    ' as "Engines=2 x Jet".
                    tmpArray(6) = "Engines=" & DraroFen_AircraftProps.Num_Engines & " x " & DraroFen_AircraftProps.Engine_Type
                Else
                    tmpArray(6) = "Engines=" & DraroFen_AircraftProps.Engines
                End If
                tmpArray(7) = "Description=" & RemoveKeyValueQuotes(insertLineFeedChar(RemoveSpecialChars(ReadIni(aircraftPath & "\" & airplane & "\" & configName, "fltsim." & j,
                            "description"))))
                ' Any line feed left in the description becomes ", ", so the value stays on one
                ' INI line.
                tmpArray(7) = ChangeChar(tmpArray(7), vbLf, ", ")
                ' The old file is deleted so each import rebuilds texture.cfg from scratch.
                If File.Exists(CallaVioPath & airplane & "\" & textureFolderArray(j) & "\texture.cfg") Then Kill(CallaVioPath & airplane & "\" & textureFolderArray(j) & "\texture.cfg")
                WriteIni(CallaVioPath & airplane & "\" & textureFolderArray(j) & "\texture.cfg", tmpArray)
                ' An existing maintenance log is left untouched, so re-importing never resets a
                ' livery's recorded hours.
                If Not File.Exists(CallaVioPath & airplane & "\" & textureFolderArray(j) & "\maint_log.cfg") Then
                    Maintenance_Hours_Properties.ReadCurrent(CallaVioPath & airplane & "\" & textureFolderArray(j) & "\maint_log.cfg")
                    Maintenance_Hours_Properties.WriteCurrent(CallaVioPath & airplane & "\" & textureFolderArray(j) & "\maint_log.cfg")
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Counts consecutive station_load.N keys from station_load.0 in the folder's config. Keys 0 to
    ''' 2 present gives 3. A folder with no usable config gives 0.
    ''' </summary>
    Public Shared Function PopNumStations(ByVal aircraftPath As String) As Integer
        Dim configName As String
        Dim drarofenExists As Boolean
        Dim tmpStationString As String = Nothing
        Dim stationCtr As Integer = 0
        configName = ConfigExists(aircraftPath)
        If Not configName Is Nothing Then
            drarofenExists = True
        Else
            drarofenExists = False
        End If
        If drarofenExists Then
            Do While 1 = 1
                tmpStationString = ReadIni(aircraftPath & "\" & configName, "WEIGHT_AND_BALANCE", "station_load." & stationCtr)
                If tmpStationString Is Nothing Then Exit Do
                stationCtr += 1
            Loop
        End If
        Return stationCtr
    End Function
    ''' <summary>
    ''' Loads the stored database aircraft.cfg into DraroFen_AircraftProps. Texture fields are read
    ''' only when a livery folder is given. The station count is taken from the FS folder path
    ''' stored in FS_Aircraft_Path.
    ''' </summary>
    Public Shared Sub PopulateAircraftProperties(ByVal currAircraftPath, Optional ByVal currAircraftVariantPath = Nothing)
        ' The parameters are untyped, so they are Object values, and the string concatenation
        ' works through late binding.
        If Not currAircraftVariantPath Is Nothing Then
            DraroFen_AircraftProps.AircraftTitle = ReadIni(currAircraftVariantPath & "\texture.cfg",
                                                   "Texture", "Title")
            DraroFen_AircraftProps.AircraftVariation = ReadIni(currAircraftVariantPath & "\texture.cfg",
                                                   "Texture", "Variation")
            DraroFen_AircraftProps.AircraftDescription = ReadIni(currAircraftVariantPath & "\texture.cfg",
                                                   "Texture", "Description")
            DraroFen_AircraftProps.AircraftManufacturer = ReadIni(currAircraftVariantPath & "\texture.cfg",
                                                   "Texture", "Manufacturer")
            DraroFen_AircraftProps.AircraftType = ReadIni(currAircraftVariantPath & "\texture.cfg",
                                                   "Texture", "Type")
            DraroFen_AircraftProps.AircraftTypeRole = ReadIni(currAircraftVariantPath & "\texture.cfg",
                                                   "Texture", "TypeRole")
            DraroFen_AircraftProps.Engines = ReadIni(currAircraftVariantPath & "\texture.cfg",
                                                   "Texture", "Engines")
        End If
        DraroFen_AircraftProps.Flaps_Up_Stall_Speed = CSng(FixRegionalDecimal(ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Flaps_Up_Stall_Speed")))
        DraroFen_AircraftProps.Full_Flaps_Stall_Speed = CSng(FixRegionalDecimal(ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Full_Flaps_Stall_Speed")))
        DraroFen_AircraftProps.Cruise_Speed = CSng(FixRegionalDecimal(ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Cruise_Speed")))
        DraroFen_AircraftProps.Max_Mach = CSng(FixRegionalDecimal(ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Max_Mach")))
        ' Unlike the neighbouring values, this one is converted with CInt and no regional-decimal
        ' handling.
        DraroFen_AircraftProps.Max_Indicated_Speed = CInt(ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Max_Indicated_Speed"))
        DraroFen_AircraftProps.Max_Gross_Weight_Lbs = CDbl(FixRegionalDecimal(ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Max_Gross_Weight_Lbs")))
        DraroFen_AircraftProps.Max_Gross_Weight_Kgs = CDbl(FixRegionalDecimal(ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Max_Gross_Weight_Kgs")))
        DraroFen_AircraftProps.Empty_Weight_Lbs = CDbl(FixRegionalDecimal(ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Empty_Weight_Lbs")))
        DraroFen_AircraftProps.Empty_Weight_Kgs = CDbl(FixRegionalDecimal(ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Empty_Weight_Kgs")))
        DraroFen_AircraftProps.Service_Ceiling_Ft = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Service_Ceiling_Ft")
        DraroFen_AircraftProps.Service_Ceiling_Mt = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Service_Ceiling_Mt")
        DraroFen_AircraftProps.Maximum_Range_Km = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Maximum_Range_Km")
        DraroFen_AircraftProps.Maximum_Range_Nm = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Maximum_Range_Nm")
        DraroFen_AircraftProps.Maximum_Range_Mi = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Maximum_Range_Mi")
        DraroFen_AircraftProps.Fuel_Capacity_Gal = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Fuel_Capacity_Gal")
        DraroFen_AircraftProps.Fuel_Capacity_Lbs = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Fuel_Capacity_Lbs")
        DraroFen_AircraftProps.Fuel_Capacity_Kgs = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Fuel_Capacity_Kgs")
        DraroFen_AircraftProps.Fuel_Capacity_Lts = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Fuel_Capacity_Lts")
        DraroFen_AircraftProps.Length_Ft = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Length_Ft")
        DraroFen_AircraftProps.Length_Mt = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Length_Mt")
        DraroFen_AircraftProps.Height_Ft = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Height_Ft")
        DraroFen_AircraftProps.Height_Mt = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Height_Mt")
        DraroFen_AircraftProps.Wingspan_Ft = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Wingspan_Ft")
        DraroFen_AircraftProps.Wingspan_Mt = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Wingspan_Mt")
        DraroFen_AircraftProps.Maximum_Seating = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Maximum_Seating")
        DraroFen_AircraftProps.Usefull_Load_Lbs = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Usefull_Load_Lbs")
        DraroFen_AircraftProps.Usefull_Load_Kgs = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Usefull_Load_Kgs")
        DraroFen_AircraftProps.Num_Engines = CInt(ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Num_Engines"))
        DraroFen_AircraftProps.Engine_Type = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Engine_Type")
        DraroFen_AircraftProps.Cabin_Type = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Cabin_Type")
        ' FS_Aircraft_Path must be read before the station count at the end of this sub, which
        ' uses it.
        DraroFen_AircraftProps.FS_Aircraft_Path = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "FS_Aircraft_Path")
        DraroFen_AircraftProps.Cust_Cabin_File_Name = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Cust_Cabin_File_Name")
        DraroFen_AircraftProps.Config_Date_Stamp = ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                     "Config_Date_Stamp")
        ' Only the exact text "True", as WriteAircraftCfg writes it, sets Sleeping. A missing key
        ' gives False.
        DraroFen_AircraftProps.Sleeping = (ReadIni(currAircraftPath & "\aircraft.cfg", "Aircraft Details",
                        "Sleeping") = "True")
        ' Stations are counted from the simulator folder's config, not from the stored file.
        DraroFen_AircraftProps.Num_Stations = PopNumStations(DraroFen_AircraftProps.FS_Aircraft_Path)
    End Sub
    ''' <summary>
    ''' Writes the 35-line Aircraft Details section to the current aircraft's database aircraft.cfg,
    ''' using the keys PopulateAircraftProperties reads back. Numbers and the Boolean are turned
    ''' into text by the &amp; operator, so Sleeping becomes "True" or "False".
    ''' </summary>
    Private Shared Sub WriteAircraftCfg()
        Dim tmpArray(34) As String
        tmpArray(0) = "[Aircraft Details]"
        tmpArray(1) = "Flaps_Up_Stall_Speed=" & DraroFen_AircraftProps.Flaps_Up_Stall_Speed
        tmpArray(2) = "Full_Flaps_Stall_Speed=" & DraroFen_AircraftProps.Full_Flaps_Stall_Speed
        tmpArray(3) = "Cruise_Speed=" & DraroFen_AircraftProps.Cruise_Speed
        tmpArray(4) = "Max_Mach=" & DraroFen_AircraftProps.Max_Mach
        tmpArray(5) = "Max_Indicated_Speed=" & DraroFen_AircraftProps.Max_Indicated_Speed
        tmpArray(6) = "Max_Gross_Weight_Lbs=" & DraroFen_AircraftProps.Max_Gross_Weight_Lbs
        tmpArray(7) = "Max_Gross_Weight_Kgs=" & DraroFen_AircraftProps.Max_Gross_Weight_Kgs
        tmpArray(8) = "Empty_Weight_Lbs=" & DraroFen_AircraftProps.Empty_Weight_Lbs
        tmpArray(9) = "Empty_Weight_Kgs=" & DraroFen_AircraftProps.Empty_Weight_Kgs
        tmpArray(10) = "Service_Ceiling_Ft=" & DraroFen_AircraftProps.Service_Ceiling_Ft
        tmpArray(11) = "Service_Ceiling_Mt=" & DraroFen_AircraftProps.Service_Ceiling_Mt
        tmpArray(12) = "Maximum_Range_Nm=" & DraroFen_AircraftProps.Maximum_Range_Nm
        tmpArray(13) = "Maximum_Range_Km=" & DraroFen_AircraftProps.Maximum_Range_Km
        tmpArray(14) = "Maximum_Range_Mi=" & DraroFen_AircraftProps.Maximum_Range_Mi
        tmpArray(15) = "Fuel_Capacity_Gal=" & DraroFen_AircraftProps.Fuel_Capacity_Gal
        tmpArray(16) = "Fuel_Capacity_Kgs=" & DraroFen_AircraftProps.Fuel_Capacity_Kgs
        tmpArray(17) = "Fuel_Capacity_Lbs=" & DraroFen_AircraftProps.Fuel_Capacity_Lbs
        tmpArray(18) = "Fuel_Capacity_Lts=" & DraroFen_AircraftProps.Fuel_Capacity_Lts
        tmpArray(19) = "Length_Ft=" & DraroFen_AircraftProps.Length_Ft
        tmpArray(20) = "Length_Mt=" & DraroFen_AircraftProps.Length_Mt
        tmpArray(21) = "Height_Ft=" & DraroFen_AircraftProps.Height_Ft
        tmpArray(22) = "Height_Mt=" & DraroFen_AircraftProps.Height_Mt
        tmpArray(23) = "Wingspan_Ft=" & DraroFen_AircraftProps.Wingspan_Ft
        tmpArray(24) = "Wingspan_Mt=" & DraroFen_AircraftProps.Wingspan_Mt
        tmpArray(25) = "Maximum_Seating=" & DraroFen_AircraftProps.Maximum_Seating
        tmpArray(26) = "Usefull_Load_Kgs=" & DraroFen_AircraftProps.Usefull_Load_Kgs
        tmpArray(27) = "Usefull_Load_Lbs=" & DraroFen_AircraftProps.Usefull_Load_Lbs
        tmpArray(28) = "Num_Engines=" & DraroFen_AircraftProps.Num_Engines
        tmpArray(29) = "Engine_Type=" & DraroFen_AircraftProps.Engine_Type
        tmpArray(30) = "Cabin_Type=" & DraroFen_AircraftProps.Cabin_Type
        tmpArray(31) = "FS_Aircraft_Path=" & DraroFen_AircraftProps.FS_Aircraft_Path
        tmpArray(32) = "Cust_Cabin_File_Name=" & DraroFen_AircraftProps.Cust_Cabin_File_Name
        tmpArray(33) = "Config_Date_Stamp=" & DraroFen_AircraftProps.Config_Date_Stamp
        tmpArray(34) = "Sleeping=" & DraroFen_AircraftProps.Sleeping
        ' The existing file is deleted so the section is written from scratch each time.
        If File.Exists(CallaVioPath & airplane & "\aircraft.cfg") Then
            Kill(CallaVioPath & airplane & "\aircraft.cfg")
        End If
        WriteIni(CallaVioPath & airplane & "\aircraft.cfg", tmpArray)
    End Sub
End Class
