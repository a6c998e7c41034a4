' Finds saved Contacts near a ZIP code, and measures the distance between two ZIP codes, using a
' lookup file read from the resource folder. The public entry points open a dialog when input is
' missing. Each of them calls LoadZipSearchData first, which caches the file's lines in _zipList
' until CloseZipLookup clears them. GetLocationsByZipCode turns a ZIP code into latitude and
' longitude, and CalculateDistance applies the haversine formula to two such points.
' DisplayResults filters Contacts rows, keeps those within the radius, and orders them by distance
' as formatted text entries shown in a text editor.
Imports baseTalvelia.gText
Imports baseTalvelia.gLogs
Friend NotInheritable Class gZipCodes
    ''' <summary>
    ''' Cached lines of the lookup file, each expected as "zip=latitude|longitude". Nothing marks
    ''' the cache as loaded except this being non-Nothing.
    ''' </summary>
    Private Shared _zipList() As String = Nothing
    Private Shared _reloadData As Boolean = True
    ''' <summary>
    ''' Scales the central angle into the same units as the "Mi." labels used in DisplayResults.
    ''' </summary>
    Private Shared _earthRadius As Double = 3956.087107103049
    ''' <summary>
    ''' Together with _theHalf, this converts degrees to radians as degrees / 180 * pi, so 90
    ''' degrees becomes about 1.5708.
    ''' </summary>
    Private Shared _thePI As Double = 3.141592653589793
    Private Shared _theHalf As Double = 180.0
    Private Shared _zipCodeLkupFile As String = "ZipCodeLkup.txt"
    ''' <summary>
    ''' Default country for the search filter. SearchZipCodes turns a non-empty value into a Country
    ''' clause.
    ''' </summary>
    Private Shared _supportedCountries As String = "USA"

    ''' <summary>
    ''' Resolves the lookup file inside gFiles.ResourceFolder and returns an empty string when the
    ''' file does not exist, so callers test Length rather than catching a file error.
    ''' </summary>
    Private Shared ReadOnly Property ZipCodeFilePath As String
        Get
            Dim sFN As String = _zipCodeLkupFile
            If sFN.Length > 0 Then sFN = gFiles.ResourceFolder & sFN
            If Not IO.File.Exists(sFN) Then sFN = ""
            Return sFN
        End Get
    End Property

    Friend Shared Sub SearchZipCodes(Optional ByVal zipCodeToFind As String = "",
                                     Optional ByVal distanceRadius As Double = 0.0,
                                     Optional ByVal filterValue As String = "")
        ' Choices offered in the search dialog. Only _supportedCountries seeds the selected
        ' country.
        Dim countries() As String = "USA|Canada".Split("|"c)
        Dim filterCountry As String = _supportedCountries

        Try
            If LoadZipSearchData() Then
                ' The dialog is shown when either the ZIP code or the radius is missing. A caller
                ' that supplies both skips it and keeps its own filterValue.
                If zipCodeToFind.Length = 0 Or distanceRadius = 0.0 Then
                    Dim dlg As New dlgZipSearch
                    ' A False result means the user cancelled, so nothing is displayed. With
                    ' filterCountry "USA", filterValue becomes "Country = 'USA'".
                    If (dlg.ShowZipSearch(countries, filterCountry, zipCodeToFind, distanceRadius)) Then
                        'this would override the filter string if the caller set it, but currently cannot for Locator.
                        If filterCountry.Length > 0 Then filterValue = "Country = '" & filterCountry & "'"
                    Else
                        Exit Sub
                    End If
                End If
                DisplayResults(zipCodeToFind, distanceRadius, filterValue)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 when the lookup data fails to load or the dialog is cancelled, -1 after an
    ''' exception, and otherwise the computed distance.
    ''' </summary>
    Friend Shared Function FindDistanceBetweenZipCodes(ByVal zipCodeStart As String, ByVal zipCodeEnd As String) As Double
        Dim dlg As New dlgZipDistance
        Dim results As Double = 0

        Try
            If LoadZipSearchData() Then
                If dlg.ShowZipSearch(zipCodeStart, zipCodeEnd) Then
                    ' Messages are forced on, so an unknown ZIP code is reported to the user here
                    ' rather than to the caller.
                    results = CalculateDistanceBetweenZipCodes(zipCodeStart, zipCodeEnd, True)
                Else
                    Exit Function
                End If
            End If
        Catch ex As Exception
            results = -1.0
            WriteToLog(ex, True, "")
        Finally
            dlg = Nothing
        End Try

        FindDistanceBetweenZipCodes = results
    End Function

    ''' <summary>
    ''' Returns 0 when either ZIP code is not found, because Exit Function leaves results
    ''' unassigned. It returns -1 after an exception, so a caller sees 0 both for an unknown ZIP
    ''' code and for two identical locations.
    ''' </summary>
    Friend Shared Function CalculateDistanceBetweenZipCodes(ByVal zipCodeStart As String, ByVal zipCodeEnd As String, Optional ByVal showMessages As Boolean = True) As Double
        Dim latStart As Double = 0.0, lonStart As Double = 0.0
        Dim latEnd As Double = 0.0, lonEnd As Double = 0.0
        Dim results As Double = 0.0

        Try
            If LoadZipSearchData() Then
                ' Only the first five characters are looked up, so "12345-6789" is searched as
                ' "12345".
                If zipCodeStart.Length > 5 Then zipCodeStart = zipCodeStart.Substring(0, 5)
                If zipCodeEnd.Length > 5 Then zipCodeEnd = zipCodeEnd.Substring(0, 5)
                If Not GetLocationsByZipCode(latStart, lonStart, zipCodeStart) Then
                    If showMessages Then
                        MessageBox.Show("Unable to find the location of the Zip Code '" & zipCodeStart & "'. Please make sure your zip code is valid and entered correctly.", "SearchZipCodes Failed",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    Exit Function
                End If
                If Not GetLocationsByZipCode(latEnd, lonEnd, zipCodeEnd) Then
                    If showMessages Then
                        MessageBox.Show("Unable to find the location of the Zip Code '" & zipCodeEnd & "'. Please make sure your zip code is valid and entered correctly.", "SearchZipCodes Failed",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    Exit Function
                End If
                results = CalculateDistance(latStart, lonStart, latEnd, lonEnd)
            End If
        Catch ex As Exception
            results = -1.0
            WriteToLog(ex, True, "")
        End Try

        CalculateDistanceBetweenZipCodes = results
    End Function

    ''' <summary>
    ''' Clearing the cache makes the next LoadZipSearchData call read the file again.
    ''' </summary>
    Friend Shared Sub CloseZipLookup()
        'wipe out the static varialbe so we start fresh from reading the file next time.

        On Error Resume Next

        _zipList = Nothing
    End Sub

    ''' <summary>
    ''' Reads the file once and reuses _zipList afterwards, returning True on a cache hit. An empty
    ''' path from ZipCodeFilePath returns False without a log entry.
    ''' </summary>
    Private Shared Function LoadZipSearchData() As Boolean
        Dim results As Boolean = False

        Try
            If (_zipList Is Nothing) Then
                Dim sFN As String = ZipCodeFilePath
                If sFN.Length > 0 Then
                    If IO.File.Exists(sFN) Then
                        ' The progress bar is cleared both here and in Finally, so it is gone even
                        ' when ReadAllLines throws.
                        gWait.ShowProgressBar("Reading Zip Codes...")
                        _zipList = IO.File.ReadAllLines(sFN)
                        results = _zipList IsNot Nothing
                        gWait.ShowProgressBar("")
                    Else
                        WriteErrorLog("LoadZipSearchData Failed" & vbCrLf & "Unable to locate the ZipCode lookup file.", "", True)
                        Exit Function
                    End If
                End If
            Else
                results = True
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
            results = False
        Finally
            gWait.ShowProgressBar("")
        End Try

        LoadZipSearchData = results

    End Function

    ''' <summary>
    ''' Builds one text entry per matching Contacts row, records its distance in a parallel list,
    ''' and then rebuilds the list in ascending distance order. The reorder works by searching for
    ''' the distance text embedded in each entry.
    ''' </summary>
    Private Shared Sub DisplayResults(ByVal zipCodeToCompare As String, ByVal distance As Double, ByVal filterValue As String)
        Dim tmpAddressList As New ArrayList
        Dim tmpAddressSort As New ArrayList
        Dim tmpDistanceToSort As New ArrayList
        Dim cView As DataView = Nothing
        Dim cTbl As DataTable = Nothing
        Dim cFilter As String = "Zip_Code <> '' AND " & mData.FILTER_ACTIVE
        Dim cCRLF As String = Environment.NewLine
        Dim cBar As String = Space(40).Replace(" ", "-")
        Dim latStart As Double = 0.0, lonStart As Double = 0.0
        Dim latEnd As Double = 0.0, lonEnd As Double = 0.0
        Dim testZip As String = ""
        Dim originDistance As Double = 0.0
        Dim hasAddressData As Boolean = False
        Dim address As String = ""
        Dim locatorDescription As String = "Distance < 1 Mi."
        Dim tmpAddress As String = ""
        Dim tmpStop As Integer = 0, jj As Integer = 0

        Try
            ' Without a Contacts table there is nothing to search, so the method returns silently.
            If gBase.AppAllTables(True).Contains("|Contacts|") = False Then Exit Sub

            ' The origin must resolve first, because every row's distance is measured from
            ' latStart and lonStart.
            If Not GetLocationsByZipCode(latStart, lonStart, zipCodeToCompare) Then
                MessageBox.Show("Unable To find the location of the Zip Code '" & zipCodeToCompare & "'. Please make sure your zip code is valid and entered correctly.", "DisplayResults Failed",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' A caller's or dialog's filter is ANDed onto the base filter. For example, the
            ' country choice adds " AND Country = 'USA'".
            If filterValue.Length > 0 Then cFilter &= " AND " & filterValue

            cTbl = gBase.ReadTableData("Contacts", False, 0, cFilter, "Contacts_ID ASC", False, False)
            If cTbl IsNot Nothing Then
                With cTbl
                    tmpAddressList.Clear()
                    tmpDistanceToSort.Clear()
                    For tmpStop = 0 To .Rows.Count - 1
                        If .Rows(tmpStop) IsNot Nothing Then
                            testZip = .Rows(tmpStop).Item("Zip_Code").ToString.Trim
                            ' Row ZIP codes are cut to five characters to match the lookup keys.
                            ' zipCodeToCompare is compared as passed.
                            If testZip.Length > 5 Then testZip = testZip.Substring(0, 5)
                            gWait.ShowProgressBar("Checking " & testZip & "...")
                            ' A row in the origin ZIP code gets distance 0 and the locator text
                            ' without any lookup. It is kept even when its display text is empty.
                            If testZip <> zipCodeToCompare Then
                                ' Rows whose ZIP code is not in the lookup file are skipped
                                ' silently.
                                If GetLocationsByZipCode(latEnd, lonEnd, testZip) Then
                                    originDistance = CalculateDistance(latStart, lonStart, latEnd, lonEnd)
                                    ' The radius is inclusive: with distance 10, a row at exactly
                                    ' 10.00 miles is kept.
                                    If originDistance <= distance Then
                                        address = ZipLocatorCreateDisplayText(.Rows(tmpStop))
                                        If address.Length > 0 Then
                                            Dim tmpDataLine As String = address & cCRLF &
                                                    "Distance Approximately " & FormatNumber(originDistance, 2) & " Mi." & cCRLF & cBar
                                            ' A computed distance of exactly 0 uses
                                            ' locatorDescription instead of the numeric text, so
                                            ' the Case 0.0 pass below can find it.
                                            If originDistance = 0.0 Then
                                                tmpDataLine = address & cCRLF & locatorDescription & cCRLF & cBar
                                            End If
                                            tmpAddressList.Add(tmpDataLine)
                                            tmpDistanceToSort.Add(originDistance)
                                            hasAddressData = True
                                        End If
                                    End If
                                End If
                            Else
                                address = ZipLocatorCreateDisplayText(.Rows(tmpStop))
                                tmpAddressList.Add(address & cCRLF & locatorDescription & cCRLF & cBar)
                                tmpDistanceToSort.Add(0.0)
                                hasAddressData = True
                            End If
                        End If
                    Next
                End With
            Else
                MessageBox.Show("There are no Contacts records marked 'Locator' in this database.", "No Data Found",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            gWait.ShowProgressBar("")

            If hasAddressData Then
                ' Sorts the distances ascending. For example, 3.5, 0 and 1.25 become 0, 1.25, 3.5,
                ' and each value then pulls its matching entries into tmpAddressSort in that
                ' order.
                tmpDistanceToSort.Sort()
                'now we have a sorted array of doubles that represents the distance.
                For tmpStop = 0 To tmpDistanceToSort.Count - 1
                    originDistance = CDbl(tmpDistanceToSort.Item(tmpStop))
                    gWait.ShowProgressBar("Sorting by " & originDistance & "...")
                    Select Case originDistance
                        Case 0.0
                            ' Every entry carrying the locator text is taken in one pass. Repeated
                            ' zeros in the sorted list then find only blanked entries and add
                            ' nothing.
                            For jj = 0 To tmpAddressList.Count - 1
                                If tmpAddressList(jj).ToString.Length > 0 Then
                                    If tmpAddressList(jj).ToString.Contains(locatorDescription) Then
                                        'found an entry that has this value in the distance. Add it to the sorted list.
                                        tmpAddressSort.Add(tmpAddressList(jj).ToString)
                                        'don't remove it from the entry list or it will break the loop
                                        'but clear it so it won't get added again.
                                        tmpAddressList(jj) = ""
                                    End If
                                End If
                            Next

                        Case Else
                            ' Rebuilds exactly the suffix created when the entry was added, so the
                            ' Contains match depends on the same FormatNumber and bar text.
                            ' Distances that format alike, such as 2.001 and 2.004, are grouped
                            ' together on the first pass.
                            tmpAddress = "Distance Approximately " & FormatNumber(originDistance, 2) & " Mi." & cCRLF & cBar
                            For jj = 0 To tmpAddressList.Count - 1
                                If tmpAddressList(jj).ToString.Length > 0 Then
                                    If tmpAddressList(jj).ToString.Contains(tmpAddress) Then
                                        'found an entry that has this value in the distance. Add it to the sorted list.
                                        tmpAddressSort.Add(tmpAddressList(jj).ToString)
                                        'don't remove it from the entry list or it will break the loop
                                        'but clear it so it won't get added again.
                                        tmpAddressList(jj) = ""
                                    End If
                                End If
                            Next

                    End Select
                Next

                address = ""
                ' Entries are separated by a blank line.
                For tmpStop = 0 To tmpAddressSort.Count - 1
                    If tmpAddressSort.Item(tmpStop).ToString.Length > 0 Then
                        tmpAddress = tmpAddressSort.Item(tmpStop).ToString
                        gWait.ShowProgressBar("Updating " & tmpAddress & "...")
                        'get rid of that pesky little bent line at the end.
                        If tmpAddress.Contains(cCRLF) Then tmpAddress = tmpAddress.Replace(cCRLF, "")
                        address &= tmpAddressSort.Item(tmpStop).ToString & cCRLF & cCRLF
                    End If
                Next
                gWait.ShowProgressBar("")

                ' A fixed-width font keeps the 40-dash separator bars aligned across entries.
                Dim tmpFnt As New Font("Courier New", 9.0!, FontStyle.Regular)
                gDialogs.ShowTextEditor(address, False, tmpFnt, 0, "Search Results for " & zipCodeToCompare, False, True, True, 32767)
            Else
                ' This message also covers rows that all failed lookup or produced empty display
                ' text.
                MessageBox.Show("There were no addresses within " & distance.ToString & " miles of the ZipCode '" & zipCodeToCompare.ToString & "'.", "Display Results Failed",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            'force a cleanup here just in case
            tmpAddressList.Clear()
            tmpAddressSort.Clear()
            tmpDistanceToSort.Clear()
            cView = Nothing
            cTbl = Nothing
            gWait.ShowProgressBar("")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a multi-line label: the company name, or the first and last name when the company is
    ''' blank, then the address, phones, FAX and primary contact. It returns "" on any error, and
    ''' DisplayResults skips such rows in the distance branch.
    ''' </summary>
    Private Shared Function ZipLocatorCreateDisplayText(ByRef dRow As DataRow) As String
        Dim results As String = ""
        Dim cRecordID As String = dRow.Item(0).ToString
        Dim cCompany As String = dRow.Item("Company_Name").ToString
        Dim cFirstName As String = dRow.Item("First_Name").ToString
        Dim cLastName As String = dRow.Item("Last_Name").ToString
        Dim cEmail As String = dRow.Item("Main_Email_Address").ToString
        Dim cPhones As String = ""
        Dim cAddress As String = dRow.Item("Address").ToString
        Dim cCity As String = dRow.Item("City_Name").ToString
        Dim cState As String = dRow.Item("State_Name").ToString
        Dim cZipCode As String = dRow.Item("Zip_Code").ToString
        Dim cPhonesFull As String = ""
        Dim tmpPrimaryContact As String = ""
        Dim tmpStop As Integer = 0

        Try
            results = IIf(cCompany.Length > 0, cCompany, cFirstName & " " & cLastName).ToString.Trim

            ' Despite the variable name, cPhones holds the joined address text here. It is
            ' appended only when non-empty.
            cPhones = ConcatenateAddress(cAddress, cCity, cState, cZipCode)
            If cPhones.Length > 0 Then results &= vbCrLf & cPhones

            Dim tmpPhone As String = ""
            ' Checks columns Phone_1 to Phone_3 and labels each with its own index, so a row with
            ' only Phone_2 shows "Phone 2: ...".
            For tmpStop = 1 To 3
                tmpPhone = dRow.Item("Phone_" & tmpStop.ToString).ToString
                If tmpPhone.Length > 0 Then
                    If cPhonesFull.Length > 0 Then
                        cPhonesFull &= vbCrLf & "Phone " & tmpStop.ToString & ": " & tmpPhone
                    Else
                        cPhonesFull = "Phone " & tmpStop.ToString & ": " & tmpPhone
                    End If
                End If
            Next

            ' The FAX line is joined to the phone lines when there are any, and stands alone when
            ' there are none.
            tmpPhone = dRow.Item("FAX_Number").ToString
            If tmpPhone.Length > 0 Then
                If cPhonesFull.Length > 0 Then
                    cPhonesFull &= vbCrLf & "FAX    : " & tmpPhone
                Else
                    cPhonesFull = "FAX: " & tmpPhone
                End If
            End If

            If cPhonesFull.Length > 0 Then results &= vbCrLf & cPhonesFull

            'add in the primary contact so it will show up on the label
            tmpPrimaryContact = dRow.Item("Primary_Contact").ToString
            If tmpPrimaryContact.Length > 0 Then
                results &= vbCrLf & tmpPrimaryContact
            End If
        Catch ex As Exception
            results = ""
            WriteToLog(ex, True, "")
        End Try

        ZipLocatorCreateDisplayText = results

    End Function

    ''' <summary>
    ''' Scans the cached lines in order and uses the first one that starts with the ZIP code plus
    ''' "=". A line "12345=40.5|-73.9" yields latitude 40.5 and longitude -73.9.
    ''' </summary>
    Private Shared Function GetLocationsByZipCode(ByRef latitude As Double, ByRef longitude As Double, ByVal zipCode As String) As Boolean
        'returns the lat/lon by passing by reference.
        'returns true if the call succeeds.
        Dim results As Boolean = False
        Dim tmpZipCode As String = ""
        Dim tmpArray() As String = Nothing

        Try
            ' Any parsing error, such as a missing field or a non-numeric value, returns False
            ' instead of throwing.
            If _zipList IsNot Nothing Then
                For Each lineItem As String In _zipList
                    ' Including "=" in the prefix stops "1234" from matching a line for "12345".
                    If lineItem.StartsWith(zipCode & "=") Then
                        lineItem = lineItem.Substring(lineItem.IndexOf("="c) + 1)
                        tmpArray = lineItem.Split("|"c)
                        latitude = CDbl(tmpArray(0))
                        longitude = CDbl(tmpArray(1))
                        results = True
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            results = False
        Finally
            tmpArray = Nothing
        End Try

        GetLocationsByZipCode = results
    End Function

    ''' <summary>
    ''' Converts each coordinate to radians and applies the haversine formula 2R·asin(√(sin²(Δlat/2)
    ''' + cos lat1·cos lat2·sin²(Δlon/2))). Identical points give 0, and points 90 degrees of
    ''' latitude apart give R·π/2.
    ''' </summary>
    Private Shared Function CalculateDistance(ByVal latitude1 As Double, ByVal longitude1 As Double, ByVal latitude2 As Double, ByVal longitude2 As Double) As Double
        Dim results As Double = 0.0
        Dim lat1 As Double = latitude1 / _theHalf * _thePI
        Dim lon1 As Double = longitude1 / _theHalf * _thePI
        Dim lat2 As Double = latitude2 / _theHalf * _thePI
        Dim lon2 As Double = longitude2 / _theHalf * _thePI

        Try
            results = _earthRadius * 2 * Math.Asin(Math.Sqrt(Math.Pow(Math.Sin((lat1 - lat2) / 2), 2) + Math.Cos(lat1) * Math.Cos(lat2) * Math.Pow(Math.Sin((lon1 - lon2) / 2), 2)))
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

        CalculateDistance = results
    End Function
End Class
