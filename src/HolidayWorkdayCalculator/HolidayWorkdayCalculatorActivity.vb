' Works out, for each configured token, whether a date falls on a workday and whether it is a
' holiday, and writes the answers back into the running workflow as boolean tokens. Execute first
' checks the license, then calls ConfigureBpAccess to fill the holiday list, weekend days and
' Easter settings from the server. It then builds one date-calendar object per token from those
' shared lists. A static constructor hooks assembly resolution so the licensing library can be
' loaded from an embedded resource. Any exception is tracked and the activity closes early.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports Laserfiche.Custom.Activities
Imports Laserfiche.Workflow.Activities.Custom
Imports Laserfiche.Workflow.Activities
Imports System.Workflow.ComponentModel
Imports LogicNP.CryptoLicensing
Imports Laserfiche.Workflow
Imports Laserfiche.Workflow.ServerObjects
Imports Laserfiche.Workflow.Objects

Namespace HolidayWorkdayCalculator
    Public Class HolidayWorkdayCalculatorActivity
        Inherits CustomActivity

        ''' <summary>
        ''' Only names containing the licensing library are handled; for any other name, or when no
        ''' embedded resource name ends with that DLL name, it returns Nothing so the runtime's
        ''' normal lookup goes on.
        ''' </summary>
        Public Shared Function CurrentDomain_AssemblyResolve(ByVal sender As Object, ByVal args As System.ResolveEventArgs) As System.Reflection.Assembly
            If args.Name.Contains("LogicNP.CryptoLicensing") Then
                For Each resName As String In System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceNames()
                    If resName.EndsWith("LogicNP.CryptoLicensing.dll") Then
                        Using stm As System.IO.Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(resName)
                            Dim assemblyData As Byte() = New Byte(CType(stm.Length, Integer)) {}
                            stm.Read(assemblyData, 0, assemblyData.Length)
                            Return System.Reflection.Assembly.Load(assemblyData)
                        End Using
                    End If
                Next
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Runs once before the type is first used, so the handler is in place before Execute
        ''' creates any licensing objects.
        ''' </summary>
        Shared Sub New()
            AddHandler System.AppDomain.CurrentDomain.AssemblyResolve, _
                       New System.ResolveEventHandler(AddressOf CurrentDomain_AssemblyResolve)
        End Sub

        ''' <summary>
        ''' Holds the serialized TokenCollection text; each entry in its SerializedTokens is itself
        ''' a serialized TokenClass.
        ''' </summary>
        Public Property TokenList As Object = String.Empty

        Public Property LicenseDialog As Object = Nothing

        Protected Overrides Function Execute(executionContext As System.Workflow.ComponentModel.ActivityExecutionContext) As System.Workflow.ComponentModel.ActivityExecutionStatus
            Try
                Dim LicenseObject As CryptoLicense = LicenseModule.CreateLicense
                Dim WeekendList As New List(Of System.DayOfWeek)()
                Dim HolidayList As New List(Of Laserfiche.Holiday)()
                Dim Tokens As TokenCollection = ObjectSerializer.Deserialize(Of TokenCollection)(CStr(TokenList))
                Dim CheckforEaster As Boolean = False, EasterDuration As Integer = 1

                ' Throwing here lands in the Catch, so with an invalid license the error is
                ' tracked and no tokens are set.
                If LicenseObject.Status <> LicenseStatus.Valid Then
                    Throw New Exception("This activity is not licensed or the evaluation period is over.")
                End If

                If LicenseObject.IsEvaluationLicense Then
                    TrackInformation("The evaluation license for this activity is: " & LicenseObject.Status.ToString)
                End If

                'get holiday and workdays from BP server
                ConfigureBpAccess(HolidayList, WeekendList, CheckforEaster, EasterDuration)

                For Each TokenString As String In Tokens.SerializedTokens
                    Dim CurrentToken As TokenClass = ObjectSerializer.Deserialize(Of TokenClass)(TokenString)
                    ' The stored date text may hold workflow tokens, so it is resolved first;
                    ' CDate then parses it and throws into the Catch if the result is not a date.
                    Dim DateValue As Date = CDate(Me.ResolveTokensInText(executionContext, CurrentToken.DateValue))

                    Dim IsWorkdayCheck As Boolean = CBool(CurrentToken.WorkDayCheck)
                    Dim IsHolidayCheck As Boolean = CurrentToken.HolidayCheck

                    Dim XDate As New Laserfiche.XDateTime(DateValue, Laserfiche.XDateTimeType.Date, WeekendList, HolidayList)
                    If IsWorkdayCheck Then
                        ' The output token name is the configured name plus a suffix, so a token
                        ' named "Token 1" yields "Token 1_IsWorkday".
                        executionContext.SetToken(CurrentToken.Name & "_IsWorkday", True, XDate.IsWorkDay)
                    End If

                    If IsHolidayCheck Then
                        Dim IsEasterHoliday As Boolean = False
                        If CheckforEaster Then
                            Dim EasterSunday As Date = Easter.GetEasterDate(DateValue.Year)
                            ' The window starts on Easter Sunday and its end is exclusive. With a
                            ' duration of 2, Easter Sunday and the Monday after match, but the
                            ' Tuesday does not.
                            If EasterSunday <= DateValue And DateValue < EasterSunday.AddDays(EasterDuration) Then
                                IsEasterHoliday = True
                                executionContext.SetToken(CurrentToken.Name & "_IsHoliday", True, IsEasterHoliday)
                            End If

                        End If

                        ' The calendar's holiday answer is used only when the Easter window did
                        ' not match, so each holiday token is set once.
                        If Not IsEasterHoliday Then
                            executionContext.SetToken(CurrentToken.Name & "_IsHoliday", True, XDate.IsHoliday)
                        End If

                    End If
                Next

                LicenseObject.Dispose()

            Catch ex As Exception
                TrackError(ex)
                ' Returning Closed here skips the base Execute call, which is reached only on
                ' success.
                Return ActivityExecutionStatus.Closed
            End Try
            Return MyBase.Execute(executionContext)
        End Function

        ''' <summary>
        ''' Fills holidayList in place and replaces weekendList. Only enabled server holidays are
        ''' added. Any holiday named "easter", in any case, turns on the Easter check and supplies
        ''' its duration in days.
        ''' </summary>
        Private Sub ConfigureBpAccess(ByRef holidayList As List(Of Laserfiche.Holiday), ByRef weekendList As List(Of DayOfWeek), ByRef checkForEaster As Boolean, ByRef easterDuration As Integer)
            Dim connection As WorkflowConnection = WorkflowConnection.CreateDefaultConnection()
            Dim holidays As New Laserfiche.Workflow.Objects.Options.Holidays(connection)

            Dim holidayString As String

            For Each bpholiday As Laserfiche.Workflow.Objects.Holiday In holidays.GetAllItems.ToList
                If bpholiday.GetHolidayOptions().Enabled = True Then
                    holidayString = bpholiday.HolidayXml
                    Dim holiday As HolidayClass = ObjectSerializer.Deserialize(Of HolidayClass)(holidayString)
                    holidayList.Add(holiday.ToLfHoliday)

                    If bpholiday.Name.ToLower = "easter" Then
                        checkForEaster = True
                        easterDuration = bpholiday.GetHolidayOptions.DurationInDays
                    End If
                End If
            Next

            ' Assigning a new list replaces the caller's list, which works because the parameter
            ' is ByRef.
            weekendList = holidays.GetWeekendDays.ToList()
            connection.Disconnect()
            holidays = Nothing
            connection = Nothing

        End Sub

    End Class
End Namespace
