' Maintenance tables for six aircraft categories, each class holding compile-time constants for
' how many hours a part lasts before replacement, the daily odds of failure, and the dollar cost
' of each replacement and of a 100-hour inspection. The classes share no base type or interface.
' Code that picks a table for an aircraft must therefore name the class directly and read members
' by matching names such as ENGINE or ENGINE_COST. The five powered tables currently hold
' identical numbers, and the glider table is the same minus the two engine members. Option Strict
' On forbids implicit narrowing, so storing a Double result back into an Integer needs an explicit
' conversion.
Option Strict On

''' <summary>
''' Public Const members are implicitly Shared, so a value is read as MaintenanceHeloTurbine.ENGINE
''' without creating an instance. .NET copies const values into the calling code at compile time, so
''' changing one means rebuilding everything that reads it.
''' </summary>
Public Class MaintenanceHeloTurbine



    ' Failures
    '=========
    '   The Fail factor is a probability that this piece of equipment will
    '       suffer a failure during the course of a day.  Eg if the fail factor
    '       for the engine is 50 then the changes are 50:1 that the engine will 
    '       fail today.  A very high number makes the part very reliable.  A 
    '       low number (1 or so) means that it will probably fail each day.
    '
    '   Each aircraft type (Turbine, piston, light, twin, jet, helo, etc) will 
    '       have it's own set of reliability/maintenance constants.
    '

    ' ===============================================================================================
    '    HELICOPTER Turbine
    ' ===============================================================================================

    ' Replacement Times in Hours
    Public Const AIRFRAME As Integer = 200
    ''' <summary>
    ''' Paired with ENGINE_COST, a 100-hour life at 10000 dollars works out to 100 dollars per
    ''' flight hour. That is the same hourly rate as the airframe's 20000 dollars over 200 hours.
    ''' </summary>
    Public Const ENGINE As Integer = 100
    ''' <summary>
    ''' The five lighting items share a 50-hour life and a 500-dollar cost, so each accrues 10
    ''' dollars per hour and all five together 50 dollars per hour.
    ''' </summary>
    Public Const NAVLIGHTS As Integer = 50
    Public Const LANDINGLIGHTS As Integer = 50
    Public Const TAXILIGHTS As Integer = 50
    Public Const BEACONLIGHT As Integer = 50
    Public Const STROBELIGHTS As Integer = 50
    Public Const ELECTRONICS As Integer = 100
    Public Const NAVEQUIPMENT As Integer = 100
    Public Const RADIOS As Integer = 100
    Public Const LANDINGGEAR As Integer = 150 '   (assuming fixed gear)
    ''' <summary>
    ''' Tyres are the cheapest item in the table: 100 dollars over 100 hours, or one dollar per
    ''' flight hour.
    ''' </summary>
    Public Const TYRES As Integer = 100
    Public Const PITOT As Integer = 100
    Public Const STATICVENTS As Integer = 100
    Public Const VACUUM As Integer = 100
    Public Const HYDRAULICS As Integer = 100
    Public Const BRAKES As Integer = 100

    ' Replacement Probabilty per day (1:x)
    Public Const MINORFAILURES As Integer = 0
    ''' <summary>
    ''' By the 1:x rule in the header, 20 means odds of 20:1 against a major failure on any given
    ''' day, roughly one day in twenty.
    ''' </summary>
    Public Const MAJORFAILURES As Integer = 20

    ' Replacement Costs in dollars
    Public Const AIRFRAME_COST As Integer = 20000
    ''' <summary>
    ''' Costs are whole dollars held as Integer, and the largest is 20000. Sums or products built
    ''' from these stay in Integer arithmetic, which overflows past about 2.1 billion and raises an
    ''' OverflowException when overflow checks are on, as they are by default in VB.
    ''' </summary>
    Public Const ENGINE_COST As Integer = 10000
    Public Const NAVLIGHTS_COST As Integer = 500
    Public Const LANDINGLIGHTS_COST As Integer = 500
    Public Const TAXILIGHTS_COST As Integer = 500
    Public Const BEACONLIGHT_COST As Integer = 500
    Public Const STROBELIGHTS_COST As Integer = 500
    ''' <summary>
    ''' Electronics, nav equipment and radios share a 100-hour life. Their combined 13000 dollars
    ''' therefore falls due at the same interval, 130 dollars per hour.
    ''' </summary>
    Public Const ELECTRONICS_COST As Integer = 6000
    Public Const NAVEQUIPMENT_COST As Integer = 4000
    Public Const RADIOS_COST As Integer = 3000
    ''' <summary>
    ''' Landing gear is the one item whose cost does not divide evenly by its life. 4000 over 150
    ''' hours is about 26.67 dollars per hour with /, but integer division with \ truncates it to
    ''' 26.
    ''' </summary>
    Public Const LANDINGGEAR_COST As Integer = 4000
    Public Const TYRES_COST As Integer = 100
    Public Const PITOT_COST As Integer = 2500
    Public Const STATICVENTS_COST As Integer = 3000
    Public Const VACUUM_COST As Integer = 3500
    Public Const HYDRAULICS_COST As Integer = 5000
    Public Const BRAKES_COST As Integer = 1000
    ''' <summary>
    ''' At 1250 per 100 hours, inspections alone add 12.50 dollars per flight hour. Dividing these
    ''' Integer constants with / yields a Double, while \ would truncate the result to 12.
    ''' </summary>
    Public Const INSPECTION_COST As Integer = 1250 '   Cost of a 100h inspection

End Class
''' <summary>
''' Jet table: every member and value matches the helicopter table one for one, so a change meant
''' for every category must be repeated in each class.
''' </summary>
Public Class MaintenanceJet
 
    ' ===============================================================================================
    '    JETS 
    ' ===============================================================================================

    ' Replacement Times in Hours
    Public Const AIRFRAME As Integer = 200
    Public Const ENGINE As Integer = 100
    Public Const NAVLIGHTS As Integer = 50
    Public Const LANDINGLIGHTS As Integer = 50
    Public Const TAXILIGHTS As Integer = 50
    Public Const BEACONLIGHT As Integer = 50
    Public Const STROBELIGHTS As Integer = 50
    Public Const ELECTRONICS As Integer = 100
    Public Const NAVEQUIPMENT As Integer = 100
    Public Const RADIOS As Integer = 100
    Public Const LANDINGGEAR As Integer = 150 '   (assuming fixed gear)
    Public Const TYRES As Integer = 100
    Public Const PITOT As Integer = 100
    Public Const STATICVENTS As Integer = 100
    Public Const VACUUM As Integer = 100
    Public Const HYDRAULICS As Integer = 100
    Public Const BRAKES As Integer = 100


    ' Replacement Probabilty per day (1:x)
    Public Const MINORFAILURES As Integer = 0
    ''' <summary>
    ''' Same 20:1 daily odds against a major failure as the other categories.
    ''' </summary>
    Public Const MAJORFAILURES As Integer = 20


    ' Replacement Costs in dollars
    Public Const AIRFRAME_COST As Integer = 20000
    Public Const ENGINE_COST As Integer = 10000
    Public Const NAVLIGHTS_COST As Integer = 500
    Public Const LANDINGLIGHTS_COST As Integer = 500
    Public Const TAXILIGHTS_COST As Integer = 500
    Public Const BEACONLIGHT_COST As Integer = 500
    Public Const STROBELIGHTS_COST As Integer = 500
    Public Const ELECTRONICS_COST As Integer = 6000
    Public Const NAVEQUIPMENT_COST As Integer = 4000
    Public Const RADIOS_COST As Integer = 3000
    Public Const LANDINGGEAR_COST As Integer = 4000
    Public Const TYRES_COST As Integer = 100
    Public Const PITOT_COST As Integer = 2500
    Public Const STATICVENTS_COST As Integer = 3000
    Public Const VACUUM_COST As Integer = 3500
    Public Const HYDRAULICS_COST As Integer = 5000
    Public Const BRAKES_COST As Integer = 1000
    Public Const INSPECTION_COST As Integer = 1250 '   Cost of a 100h inspection


End Class
''' <summary>
''' Glider table: ENGINE and ENGINE_COST are absent rather than zero. Code written against a powered
''' class will not compile against this one for those two members. Every other member matches the
''' powered tables.
''' </summary>
Public Class MaintenanceNoEngine

    ' ===============================================================================================
    '    GLIDERS - No engine, hence no engine replacement time or cost.
    ' ===============================================================================================
    ' Replacement Times in Hours
    Public Const AIRFRAME As Integer = 200


    ''' <summary>
    ''' Without the engine's 100 dollars per hour, the per-hour sum of all replacement costs here
    ''' falls from about 557.67 in a powered table to about 457.67.
    ''' </summary>
    Public Const NAVLIGHTS As Integer = 50
    Public Const LANDINGLIGHTS As Integer = 50
    Public Const TAXILIGHTS As Integer = 50
    Public Const BEACONLIGHT As Integer = 50
    Public Const STROBELIGHTS As Integer = 50
    Public Const ELECTRONICS As Integer = 100
    Public Const NAVEQUIPMENT As Integer = 100
    Public Const RADIOS As Integer = 100
    Public Const LANDINGGEAR As Integer = 150 '   (assuming fixed gear)
    Public Const TYRES As Integer = 100
    Public Const PITOT As Integer = 100
    Public Const STATICVENTS As Integer = 100
    Public Const VACUUM As Integer = 100
    Public Const HYDRAULICS As Integer = 100
    Public Const BRAKES As Integer = 100


    ' Replacement Probabilty per day (1:x)
    Public Const MINORFAILURES As Integer = 0
    ''' <summary>
    ''' Gliders carry the same major-failure odds as the powered tables.
    ''' </summary>
    Public Const MAJORFAILURES As Integer = 20


    ' Replacement Costs in dollars
    Public Const AIRFRAME_COST As Integer = 20000


    ''' <summary>
    ''' The cost list mirrors the powered tables minus ENGINE_COST, leaving the 20000-dollar
    ''' airframe as the only five-figure item.
    ''' </summary>
    Public Const NAVLIGHTS_COST As Integer = 500
    Public Const LANDINGLIGHTS_COST As Integer = 500
    Public Const TAXILIGHTS_COST As Integer = 500
    Public Const BEACONLIGHT_COST As Integer = 500
    Public Const STROBELIGHTS_COST As Integer = 500
    Public Const ELECTRONICS_COST As Integer = 6000
    Public Const NAVEQUIPMENT_COST As Integer = 4000
    Public Const RADIOS_COST As Integer = 3000
    Public Const LANDINGGEAR_COST As Integer = 4000
    Public Const TYRES_COST As Integer = 100
    Public Const PITOT_COST As Integer = 2500
    Public Const STATICVENTS_COST As Integer = 3000
    Public Const VACUUM_COST As Integer = 3500
    Public Const HYDRAULICS_COST As Integer = 5000
    Public Const BRAKES_COST As Integer = 1000
    Public Const INSPECTION_COST As Integer = 1250 '   Cost of a 100h inspection


End Class
''' <summary>
''' Light single and twin table, with values identical to the other powered tables. It has one
''' ENGINE life and one ENGINE_COST, and nothing here scales with the number of engines.
''' </summary>
Public Class MaintenanceProp

    ' ===============================================================================================
    '    LIGHT AIRCRAFT - Single and Twin Engine
    ' ===============================================================================================
    ' Replacement Times in Hours
    Public Const AIRFRAME As Integer = 200
    Public Const ENGINE As Integer = 100
    Public Const NAVLIGHTS As Integer = 50
    Public Const LANDINGLIGHTS As Integer = 50
    Public Const TAXILIGHTS As Integer = 50
    Public Const BEACONLIGHT As Integer = 50
    Public Const STROBELIGHTS As Integer = 50
    Public Const ELECTRONICS As Integer = 100
    Public Const NAVEQUIPMENT As Integer = 100
    Public Const RADIOS As Integer = 100
    Public Const LANDINGGEAR As Integer = 150 '   (assuming fixed gear)
    Public Const TYRES As Integer = 100
    Public Const PITOT As Integer = 100
    Public Const STATICVENTS As Integer = 100
    Public Const VACUUM As Integer = 100
    Public Const HYDRAULICS As Integer = 100
    Public Const BRAKES As Integer = 100


    ' Replacement Probabilty per day (1:x)
    Public Const MINORFAILURES As Integer = 0
    Public Const MAJORFAILURES As Integer = 20

    ' Replacement Costs in dollars
    Public Const AIRFRAME_COST As Integer = 20000
    Public Const ENGINE_COST As Integer = 10000
    Public Const NAVLIGHTS_COST As Integer = 500
    Public Const LANDINGLIGHTS_COST As Integer = 500
    Public Const TAXILIGHTS_COST As Integer = 500
    Public Const BEACONLIGHT_COST As Integer = 500
    Public Const STROBELIGHTS_COST As Integer = 500
    Public Const ELECTRONICS_COST As Integer = 6000
    Public Const NAVEQUIPMENT_COST As Integer = 4000
    Public Const RADIOS_COST As Integer = 3000
    Public Const LANDINGGEAR_COST As Integer = 4000
    Public Const TYRES_COST As Integer = 100
    Public Const PITOT_COST As Integer = 2500
    Public Const STATICVENTS_COST As Integer = 3000
    Public Const VACUUM_COST As Integer = 3500
    Public Const HYDRAULICS_COST As Integer = 5000
    Public Const BRAKES_COST As Integer = 1000
    Public Const INSPECTION_COST As Integer = 1250 '   Cost of a 100h inspection

End Class
''' <summary>
''' Rocket table: it keeps the same lighting, wheel and brake items as the other tables, with the
''' same values.
''' </summary>
Public Class MaintenanceRocket

    ' ===============================================================================================
    '    ROCKETS
    ' ===============================================================================================
    ' Replacement Times in Hours
    Public Const AIRFRAME As Integer = 200
    Public Const ENGINE As Integer = 100

    Public Const NAVLIGHTS As Integer = 50
    Public Const LANDINGLIGHTS As Integer = 50
    Public Const TAXILIGHTS As Integer = 50
    Public Const BEACONLIGHT As Integer = 50
    Public Const STROBELIGHTS As Integer = 50
    Public Const ELECTRONICS As Integer = 100
    Public Const NAVEQUIPMENT As Integer = 100
    Public Const RADIOS As Integer = 100
    Public Const LANDINGGEAR As Integer = 150 '   (assuming fixed gear)
    Public Const TYRES As Integer = 100
    Public Const PITOT As Integer = 100
    Public Const STATICVENTS As Integer = 100
    Public Const VACUUM As Integer = 100
    Public Const HYDRAULICS As Integer = 100
    Public Const BRAKES As Integer = 100


    ' Replacement Probabilty per day (1:x)
    Public Const MINORFAILURES As Integer = 0
    Public Const MAJORFAILURES As Integer = 20

    ' Replacement Costs in dollars
    Public Const AIRFRAME_COST As Integer = 20000
    Public Const ENGINE_COST As Integer = 10000
    Public Const NAVLIGHTS_COST As Integer = 500
    Public Const LANDINGLIGHTS_COST As Integer = 500
    Public Const TAXILIGHTS_COST As Integer = 500
    Public Const BEACONLIGHT_COST As Integer = 500
    Public Const STROBELIGHTS_COST As Integer = 500
    Public Const ELECTRONICS_COST As Integer = 6000
    Public Const NAVEQUIPMENT_COST As Integer = 4000
    Public Const RADIOS_COST As Integer = 3000
    Public Const LANDINGGEAR_COST As Integer = 4000
    Public Const TYRES_COST As Integer = 100
    Public Const PITOT_COST As Integer = 2500
    Public Const STATICVENTS_COST As Integer = 3000
    Public Const VACUUM_COST As Integer = 3500
    Public Const HYDRAULICS_COST As Integer = 5000
    Public Const BRAKES_COST As Integer = 1000
    Public Const INSPECTION_COST As Integer = 1250 '   Cost of a 100h inspection

End Class
''' <summary>
''' Turboprop table, value for value identical to the jet, helicopter, light aircraft and rocket
''' tables.
''' </summary>
Public Class MaintenanceTurboProp

    ' ===============================================================================================
    '    TURBOPROP
    ' ===============================================================================================

    ' Replacement Times in Hours
    Public Const AIRFRAME As Integer = 200


    Public Const ENGINE As Integer = 100
    Public Const NAVLIGHTS As Integer = 50
    Public Const LANDINGLIGHTS As Integer = 50
    Public Const TAXILIGHTS As Integer = 50
    Public Const BEACONLIGHT As Integer = 50
    Public Const STROBELIGHTS As Integer = 50
    Public Const ELECTRONICS As Integer = 100
    Public Const NAVEQUIPMENT As Integer = 100
    Public Const RADIOS As Integer = 100
    Public Const LANDINGGEAR As Integer = 150 '   (assuming fixed gear)
    Public Const TYRES As Integer = 100
    Public Const PITOT As Integer = 100
    Public Const STATICVENTS As Integer = 100
    Public Const VACUUM As Integer = 100
    Public Const HYDRAULICS As Integer = 100
    Public Const BRAKES As Integer = 100


    ' Replacement Probabilty per day (1:x)
    Public Const MINORFAILURES As Integer = 0
    Public Const MAJORFAILURES As Integer = 20

    ' Replacement Costs in dollars
    Public Const AIRFRAME_COST As Integer = 20000


    Public Const ENGINE_COST As Integer = 10000
    Public Const NAVLIGHTS_COST As Integer = 500
    Public Const LANDINGLIGHTS_COST As Integer = 500
    Public Const TAXILIGHTS_COST As Integer = 500
    Public Const BEACONLIGHT_COST As Integer = 500
    Public Const STROBELIGHTS_COST As Integer = 500
    Public Const ELECTRONICS_COST As Integer = 6000
    Public Const NAVEQUIPMENT_COST As Integer = 4000
    Public Const RADIOS_COST As Integer = 3000
    Public Const LANDINGGEAR_COST As Integer = 4000
    Public Const TYRES_COST As Integer = 100
    Public Const PITOT_COST As Integer = 2500
    Public Const STATICVENTS_COST As Integer = 3000
    Public Const VACUUM_COST As Integer = 3500
    Public Const HYDRAULICS_COST As Integer = 5000
    Public Const BRAKES_COST As Integer = 1000
    ''' <summary>
    ''' The 1250-dollar inspection cost is the same in all six tables, so inspection cost does not
    ''' vary by category.
    ''' </summary>
    Public Const INSPECTION_COST As Integer = 1250 '   Cost of a 100h inspection


End Class
