' Process-wide store for one aircraft's descriptive, performance, weight, dimension and
' configuration data. Each value sits in a private Shared field behind a Shared property whose
' getter and setter pass it straight through. Because every member is Shared, there is only one
' set of values: loading a second aircraft overwrites the first, and nothing locks access across
' threads. Unit pairs such as pounds and kilograms are separate fields with no conversion between
' them, so whoever fills one must fill its partner. Many numeric figures are held as String, so
' parsing and formatting fall to the code that sets or reads them.
Option Strict On

''' <summary>
''' Holds no per-instance state. Every member is Shared, so DraroFen_AircraftProps.AircraftTitle is
''' read without an instance, and any instance would see the same values.
''' </summary>
Public Class DraroFen_AircraftProps

    ''' <summary>
    ''' Until a setter runs, the String fields here are Nothing, numeric fields 0 and the Boolean
    ''' False. Readers must allow for an aircraft whose data has not been stored yet.
    ''' </summary>
    Private Shared mAircraftTitle As String
    Public Shared Property AircraftTitle() As String
        Get
            Return mAircraftTitle
        End Get
        Set(ByVal Value As String)
            ' The setter stores the value exactly as given, with no trimming, null check,
            ' validation or change notification. Every property in this class behaves the same
            ' way.
            mAircraftTitle = Value
        End Set
    End Property

    Private Shared mAircraftManufacturer As String
    Public Shared Property AircraftManufacturer() As String
        Get
            Return mAircraftManufacturer
        End Get
        Set(ByVal Value As String)
            mAircraftManufacturer = Value
        End Set
    End Property

    ''' <summary>
    ''' AircraftType and AircraftTypeRole are free text, and no list of allowed values is enforced
    ''' here.
    ''' </summary>
    Private Shared mAircraftType As String
    Public Shared Property AircraftType() As String
        Get
            Return mAircraftType
        End Get
        Set(ByVal Value As String)
            mAircraftType = Value
        End Set
    End Property

    Private Shared mAircraftTypeRole As String
    Public Shared Property AircraftTypeRole() As String
        Get
            Return mAircraftTypeRole
        End Get
        Set(ByVal Value As String)
            mAircraftTypeRole = Value
        End Set
    End Property

    Private Shared mAircraftVariation As String
    Public Shared Property AircraftVariation() As String
        Get
            Return mAircraftVariation
        End Get
        Set(ByVal Value As String)
            mAircraftVariation = Value
        End Set
    End Property

    Private Shared mAircraftDescription As String
    Public Shared Property AircraftDescription() As String
        Get
            Return mAircraftDescription
        End Get
        Set(ByVal Value As String)
            mAircraftDescription = Value
        End Set
    End Property

    ''' <summary>
    ''' These speeds are Single, but Max_Indicated_Speed is Integer. Under Option Strict, moving a
    ''' Single speed into it needs an explicit CInt, which rounds half to even: 152.5 becomes 152
    ''' and 153.5 becomes 154.
    ''' </summary>
    Private Shared mFlaps_Up_Stall_Speed As Single
    Public Shared Property Flaps_Up_Stall_Speed() As Single
        Get
            Return mFlaps_Up_Stall_Speed
        End Get
        Set(ByVal Value As Single)
            mFlaps_Up_Stall_Speed = Value
        End Set
    End Property

    Private Shared mFull_Flaps_Stall_Speed As Single
    Public Shared Property Full_Flaps_Stall_Speed() As Single
        Get
            Return mFull_Flaps_Stall_Speed
        End Get
        Set(ByVal Value As Single)
            mFull_Flaps_Stall_Speed = Value
        End Set
    End Property

    Private Shared mCruise_Speed As Single
    Public Shared Property Cruise_Speed() As Single
        Get
            Return mCruise_Speed
        End Get
        Set(ByVal Value As Single)
            mCruise_Speed = Value
        End Set
    End Property


    Private Shared mMax_Mach As Single
    Public Shared Property Max_Mach() As Single
        Get
            Return mMax_Mach
        End Get
        Set(ByVal Value As Single)
            mMax_Mach = Value
        End Set
    End Property


    Private Shared mMax_Indicated_Speed As Integer
    Public Shared Property Max_Indicated_Speed() As Integer
        Get
            Return mMax_Indicated_Speed
        End Get
        Set(ByVal Value As Integer)
            mMax_Indicated_Speed = Value
        End Set
    End Property

    ''' <summary>
    ''' Weights are Double and come in Lbs and Kgs pairs that are stored independently. Setting
    ''' Max_Gross_Weight_Lbs to 2550 leaves Max_Gross_Weight_Kgs at its old value, 0 if never set,
    ''' until the caller also stores about 1156.66.
    ''' </summary>
    Private Shared mMax_Gross_Weight_Lbs As Double
    Public Shared Property Max_Gross_Weight_Lbs() As Double
        Get
            Return mMax_Gross_Weight_Lbs
        End Get
        Set(ByVal Value As Double)
            mMax_Gross_Weight_Lbs = Value
        End Set
    End Property


    Private Shared mMax_Gross_Weight_Kgs As Double
    Public Shared Property Max_Gross_Weight_Kgs() As Double
        Get
            Return mMax_Gross_Weight_Kgs
        End Get
        Set(ByVal Value As Double)
            mMax_Gross_Weight_Kgs = Value
        End Set
    End Property

    ''' <summary>
    ''' Empty weight follows the same rule as gross weight: the pounds and kilograms fields never
    ''' update each other.
    ''' </summary>
    Private Shared mEmpty_Weight_Lbs As Double
    Public Shared Property Empty_Weight_Lbs() As Double
        Get
            Return mEmpty_Weight_Lbs
        End Get
        Set(ByVal Value As Double)
            mEmpty_Weight_Lbs = Value
        End Set
    End Property

    Private Shared mEmpty_Weight_Kgs As Double
    Public Shared Property Empty_Weight_Kgs() As Double
        Get
            Return mEmpty_Weight_Kgs
        End Get
        Set(ByVal Value As Double)
            mEmpty_Weight_Kgs = Value
        End Set
    End Property


    ''' <summary>
    ''' Engines is text, while Num_Engines is an Integer. The two are not cross-checked, so a
    ''' description naming two engines can sit beside a count of 1.
    ''' </summary>
    Private Shared mEngines As String
    Public Shared Property Engines() As String
        Get
            Return mEngines
        End Get
        Set(ByVal Value As String)
            mEngines = Value
        End Set
    End Property


    Private Shared mNum_Engines As Integer
    Public Shared Property Num_Engines() As Integer
        Get
            Return mNum_Engines
        End Get
        Set(ByVal Value As Integer)
            mNum_Engines = Value
        End Set
    End Property


    Private Shared mEngine_Type As String
    Public Shared Property Engine_Type() As String
        Get
            Return mEngine_Type
        End Get
        Set(ByVal Value As String)
            mEngine_Type = Value
        End Set
    End Property


    ''' <summary>
    ''' Range, ceiling, fuel, dimension, seating and useful-load figures are held as String.
    ''' Compared as text, "90" sorts after "600", so convert to a number before any comparison or
    ''' arithmetic; Option Strict also demands an explicit conversion when assigning them to a
    ''' numeric variable.
    ''' </summary>
    Private Shared mMaximum_Range_Nm As String
    Public Shared Property Maximum_Range_Nm() As String
        Get
            Return mMaximum_Range_Nm
        End Get
        Set(ByVal Value As String)
            mMaximum_Range_Nm = Value
        End Set
    End Property


    Private Shared mMaximum_Range_Km As String
    Public Shared Property Maximum_Range_Km() As String
        Get
            Return mMaximum_Range_Km
        End Get
        Set(ByVal Value As String)
            mMaximum_Range_Km = Value
        End Set
    End Property


    Private Shared mMaximum_Range_Mi As String
    Public Shared Property Maximum_Range_Mi() As String
        Get
            Return mMaximum_Range_Mi
        End Get
        Set(ByVal Value As String)
            mMaximum_Range_Mi = Value
        End Set
    End Property

    Private Shared mService_Ceiling_Ft As String
    Public Shared Property Service_Ceiling_Ft() As String
        Get
            Return mService_Ceiling_Ft
        End Get
        Set(ByVal Value As String)
            mService_Ceiling_Ft = Value
        End Set
    End Property


    Private Shared mService_Ceiling_Mt As String
    Public Shared Property Service_Ceiling_Mt() As String
        Get
            Return mService_Ceiling_Mt
        End Get
        Set(ByVal Value As String)
            mService_Ceiling_Mt = Value
        End Set
    End Property


    ''' <summary>
    ''' Fuel capacity is kept in four independent strings for gallons, litres, pounds and kilograms,
    ''' and none is derived from another here.
    ''' </summary>
    Private Shared mFuel_Capacity_Gal As String
    Public Shared Property Fuel_Capacity_Gal() As String
        Get
            Return mFuel_Capacity_Gal
        End Get
        Set(ByVal Value As String)
            mFuel_Capacity_Gal = Value
        End Set
    End Property


    Private Shared mFuel_Capacity_Lts As String
    Public Shared Property Fuel_Capacity_Lts() As String
        Get
            Return mFuel_Capacity_Lts
        End Get
        Set(ByVal Value As String)
            mFuel_Capacity_Lts = Value
        End Set
    End Property


    Private Shared mFuel_Capacity_Lbs As String
    Public Shared Property Fuel_Capacity_Lbs() As String
        Get
            Return mFuel_Capacity_Lbs
        End Get
        Set(ByVal Value As String)
            mFuel_Capacity_Lbs = Value
        End Set
    End Property

    Private Shared mFuel_Capacity_Kgs As String
    Public Shared Property Fuel_Capacity_Kgs() As String
        Get
            Return mFuel_Capacity_Kgs
        End Get
        Set(ByVal Value As String)
            mFuel_Capacity_Kgs = Value
        End Set
    End Property


    Private Shared mLength_Ft As String
    Public Shared Property Length_Ft() As String
        Get
            Return mLength_Ft
        End Get
        Set(ByVal Value As String)
            mLength_Ft = Value
        End Set
    End Property

    Private Shared mLength_Mt As String
    Public Shared Property Length_Mt() As String
        Get
            Return mLength_Mt
        End Get
        Set(ByVal Value As String)
            mLength_Mt = Value
        End Set
    End Property


    Private Shared mWingspan_Ft As String
    Public Shared Property Wingspan_Ft() As String
        Get
            Return mWingspan_Ft
        End Get
        Set(ByVal Value As String)
            mWingspan_Ft = Value
        End Set
    End Property


    Private Shared mWingspan_Mt As String
    Public Shared Property Wingspan_Mt() As String
        Get
            Return mWingspan_Mt
        End Get
        Set(ByVal Value As String)
            mWingspan_Mt = Value
        End Set
    End Property

    Private Shared mHeight_Ft As String
    Public Shared Property Height_Ft() As String
        Get
            Return mHeight_Ft
        End Get
        Set(ByVal Value As String)
            mHeight_Ft = Value
        End Set
    End Property


    Private Shared mHeight_Mt As String
    Public Shared Property Height_Mt() As String
        Get
            Return mHeight_Mt
        End Get
        Set(ByVal Value As String)
            mHeight_Mt = Value
        End Set
    End Property


    Private Shared mMaximum_Seating As String
    Public Shared Property Maximum_Seating() As String
        Get
            Return mMaximum_Seating
        End Get
        Set(ByVal Value As String)
            mMaximum_Seating = Value
        End Set
    End Property

    Private Shared mUsefull_Load_Lbs As String
    Public Shared Property Usefull_Load_Lbs() As String
        Get
            Return mUsefull_Load_Lbs
        End Get
        Set(ByVal Value As String)
            mUsefull_Load_Lbs = Value
        End Set
    End Property


    Private Shared mUsefull_Load_Kgs As String
    Public Shared Property Usefull_Load_Kgs() As String
        Get
            Return mUsefull_Load_Kgs
        End Get
        Set(ByVal Value As String)
            mUsefull_Load_Kgs = Value
        End Set
    End Property

    ''' <summary>
    ''' The backing field is spelled mCabin_type while the property is Cabin_Type. VB identifiers
    ''' are case-insensitive, so the two differ only in appearance.
    ''' </summary>
    Private Shared mCabin_type As String
    Public Shared Property Cabin_Type() As String
        Get
            Return mCabin_type
        End Get
        Set(ByVal Value As String)
            mCabin_type = Value
        End Set
    End Property


    ''' <summary>
    ''' Num_Stations defaults to 0, and a stored 0 cannot be told apart from a value that was never
    ''' set.
    ''' </summary>
    Private Shared mNum_Stations As Integer
    Public Shared Property Num_Stations() As Integer
        Get
            Return mNum_Stations
        End Get
        Set(ByVal Value As Integer)
            mNum_Stations = Value
        End Set
    End Property


    ''' <summary>
    ''' FS_Aircraft_Path and Cust_Cabin_File_Name are plain strings. Nothing here checks that the
    ''' path or file exists or is well formed before it is stored.
    ''' </summary>
    Private Shared mFS_Aircraft_Path As String
    Public Shared Property FS_Aircraft_Path() As String
        Get
            Return mFS_Aircraft_Path
        End Get
        Set(ByVal Value As String)
            mFS_Aircraft_Path = Value
        End Set
    End Property


    Private Shared mCust_Cabin_File_Name As String
    Public Shared Property Cust_Cabin_File_Name() As String
        Get
            Return mCust_Cabin_File_Name
        End Get
        Set(ByVal Value As String)
            mCust_Cabin_File_Name = Value
        End Set
    End Property


    ''' <summary>
    ''' Config_Date_Stamp is text rather than a Date. Its format is whatever the setter supplied, so
    ''' stamps must be parsed before they can be ordered chronologically.
    ''' </summary>
    Private Shared mConfig_Date_Stamp As String
    Public Shared Property Config_Date_Stamp() As String
        Get
            Return mConfig_Date_Stamp
        End Get
        Set(ByVal Value As String)
            mConfig_Date_Stamp = Value
        End Set
    End Property


    ''' <summary>
    ''' A single process-wide flag: whatever value any code stores here is what every reader sees.
    ''' No synchronization guards it across threads.
    ''' </summary>
    Private Shared mSleeping As Boolean
    Public Shared Property Sleeping() As Boolean
        Get
            Return mSleeping
        End Get
        Set(ByVal Value As Boolean)
            mSleeping = Value
        End Set
    End Property

End Class
