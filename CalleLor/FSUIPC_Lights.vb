''' <summary>
''' Reads the light switch word and decodes its low ten bits into the mStruct2 flags before raising
''' sendData.
''' </summary>
Public Class FSUIPC_Lights
#Region "Events"
    Event sendData(ByVal value As FSUIPC_Structs.Struct2)
    Event connectionClosed()
#End Region

#Region "Public Methods"

    '''<summary>
    ''' Request and collect data from FSUIPC
    ''' 1) This function first requests data for a specific variable
    ''' 2) This function then calls the popLightValues function to recognise and collect, from the call to FSUIPC, the requested data
    '''</summary>
    Friend Sub requestData()

        ' RequestLights stores the raw word in lightsStates, and popLightValues decodes whatever
        ' lightsStates holds. A failed Get therefore re-decodes the previous poll's word.
        RequestLights()

        ' Tests the dwResult left by the Read and Process calls in RequestLights.
        If (FSUIPC_Data.dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_OK) Then

            ' Lights
            popLightValues()

        Else
            'There was an FSUIPC error
            'Close the connection and alert the user
            RaiseEvent connectionClosed()
            Exit Sub

        End If

        ' +++++ Everything looks OK, so send data to the lights form
        If (FSUIPC_Data.dwResult = FSUIPC_Simconnect.FSUIPC_ERROR.FSUIPC_ERR_OK) Then

            'Send data
            RaiseEvent sendData(FSUIPC_Data.mStruct2)

        Else
            'There was an FSUIPC error
            'Close the connection and alert the user
            RaiseEvent connectionClosed()

        End If

    End Sub

#End Region

#Region "Private Methods"
    Private Sub RequestLights()

        FSUIPC_Data.result = False
        FSUIPC_Data.dwFSReq = 0
        FSUIPC_Data.dwOffset = &HD0C
        ' Two bytes go into a Short, so a word with bit 15 set arrives negative. Bits 0 to 9 are
        ' unaffected.
        FSUIPC_Data.dwSize = 2
        FSUIPC_Data.token = 0
        Dim lightData As Short
        Try
            If (Not FSUIPC_Data.mFSUIPCFunctions Is Nothing) Then
                ' call the FSUIPC Read function to write the request into FSUIPC
                FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Read(FSUIPC_Data.dwOffset, FSUIPC_Data.dwSize, FSUIPC_Data.token, FSUIPC_Data.dwResult)
                'if the FSUIPC Read is OK then call FSUIPC Process to transfer data between FSUIPC and external clients
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Process(FSUIPC_Data.dwResult)
                End If
                ' if the FSUIPC Process is OK then call FSUIPC Get to retrieve the requested data.
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.result = FSUIPC_Data.mFSUIPCFunctions.FSUIPC_Get(FSUIPC_Data.token, lightData)
                End If
                'if the FSUIPC Get was successful then display the data
                If (FSUIPC_Data.result) Then
                    FSUIPC_Data.mStruct2.lightsStates = lightData
                End If
            End If
        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try

    End Sub

    Private Sub popLightValues()
        Dim lights As Long
        Dim lightsArray(9) As Integer

        Try

            'This function resets the struct back to false, so that
            'when the form looks at the data, only the struct data when relevant should be set to true
            resetStruct()

            ' Widening to Long only extends the sign into bits above 15, so the decoded bits stay
            ' the same.
            lights = FSUIPC_Data.mStruct2.lightsStates

            ' Bit i of the word goes to lightsArray(i), and bits 10 and up are ignored. Example:
            ' lightsStates = 5 (binary 101) turns on nav and landing only.
            For i As Integer = 0 To lightsArray.Length - 1
                ' Masking with 2^i and then dividing by 2^i always yields 0 or 1.
                lightsArray(i) = CInt((lights And (Math.Pow(2, i))) / (Math.Pow(2, i)))
            Next

            ' The order below fixes the mapping: bit 0 nav, 1 beacon, 2 landing, 3 taxi, 4 strobe,
            ' 5 panel, 6 recognition, 7 wing, 8 logo, 9 cabin.
            FSUIPC_Data.mStruct2.navOn = If(lightsArray(0) = 0, False, True)
            FSUIPC_Data.mStruct2.beaconOn = If(lightsArray(1) = 0, False, True)
            FSUIPC_Data.mStruct2.landingOn = If(lightsArray(2) = 0, False, True)
            FSUIPC_Data.mStruct2.taxiOn = If(lightsArray(3) = 0, False, True)
            FSUIPC_Data.mStruct2.strobeOn = If(lightsArray(4) = 0, False, True)
            FSUIPC_Data.mStruct2.panelOn = If(lightsArray(5) = 0, False, True)
            FSUIPC_Data.mStruct2.recognitionOn = If(lightsArray(6) = 0, False, True)
            FSUIPC_Data.mStruct2.wingOn = If(lightsArray(7) = 0, False, True)
            FSUIPC_Data.mStruct2.logoOn = If(lightsArray(8) = 0, False, True)
            FSUIPC_Data.mStruct2.cabinOn = If(lightsArray(9) = 0, False, True)

        Catch ex As Exception
            FSUIPC_Data.dwResult = -1
            RaiseEvent connectionClosed()
        End Try
    End Sub
    ''' <summary>
    ''' Clears all ten flags, so if decoding throws partway, flags not yet reached read False
    ''' instead of last poll's value. lightsStates is left untouched.
    ''' </summary>
    Private Sub resetStruct()
        FSUIPC_Data.mStruct2.beaconOn = False
        FSUIPC_Data.mStruct2.cabinOn = False
        FSUIPC_Data.mStruct2.landingOn = False
        FSUIPC_Data.mStruct2.logoOn = False
        FSUIPC_Data.mStruct2.navOn = False
        FSUIPC_Data.mStruct2.panelOn = False
        FSUIPC_Data.mStruct2.recognitionOn = False
        FSUIPC_Data.mStruct2.strobeOn = False
        FSUIPC_Data.mStruct2.taxiOn = False
        FSUIPC_Data.mStruct2.wingOn = False
    End Sub
#End Region

End Class
