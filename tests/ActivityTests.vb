Imports System.IO
Imports System.Reflection
Imports System.Workflow.ComponentModel
Imports HolidayWorkdayCalculator
Imports HolidayWorkdayCalculator.HolidayWorkdayCalculator
Imports HolidayWorkdayCalculator.HolidayWorkdayCalculator.HolidayWorkdayCalculator
Imports Laserfiche.Workflow
Imports LogicNP.CryptoLicensing
Imports Microsoft.Win32

Public Class ActivityTests
    ''' <summary>
    ''' Every test that touches the calendar reads this one file, found in the test run's base
    ''' directory and not the current directory, so calendar.xml has to sit beside the test
    ''' binaries.
    ''' </summary>
    Private Shared ReadOnly CalendarFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "calendar.xml")

    ''' <summary>The stored holiday XML of one holiday of stubs/calendar.xml, as the server hands it.</summary>
    Private Shared Function StoredHoliday(name As String) As HolidayClass
        Dim item = XDocument.Load(CalendarFile).Root.<Item>.First(Function(i) i.@Name = name)
        Return ObjectSerializer.Deserialize(Of HolidayClass)(item.Elements().First().ToString())
    End Function

    <Fact>
    Public Sub UnlicensedExecuteTracksTheLicenceErrorAndSetsNoToken()
        Dim proxy As New HolidayWorkdayCalculatorActivityProxy With {
            .TokenList = TokenList(New TokenClass With {.Name = "Due", .DateValue = "%(Due)"},
                                   New TokenClass With {.Name = "Christmas", .DateValue = "2025-12-25"})}
        Dim activity As New HolidayWorkdayCalculatorActivity()
        proxy.Publish(New Publisher(activity))
        WorkflowConnection.DefaultCalendarFile = CalendarFile
        Dim context As New ActivityExecutionContext()
        context.Tokens("Due") = "2025-12-26"

        Assert.Equal(ActivityExecutionStatus.Closed, context.Run(activity))

        ' The licensing stub never reports Valid, so the only expected log entry is the licence
        ' error, and the key check shows Execute set neither Due nor Christmas as an output token.
        Assert.Equal({"Error: This activity is not licensed or the evaluation period is over."}, activity.TrackingLog)
        Assert.Equal({"Due"}, context.Tokens.Keys)
    End Sub

    <Fact>
    Public Sub ConfigureBpAccessReadsEnabledHolidaysWeekendAndEaster()
        WorkflowConnection.DefaultCalendarFile = CalendarFile
        ' The Boolean can only become True and the Integer go from 1 to 2 because Invoke copies
        ' ByRef results back into this array, which is why the asserts read args after the call.
        Dim args As Object() = {New List(Of Laserfiche.Holiday)(), New List(Of DayOfWeek)(), False, 1}

        GetType(HolidayWorkdayCalculatorActivity).GetMethod("ConfigureBpAccess", BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(New HolidayWorkdayCalculatorActivity(), args)

        Dim holidays = CType(args(0), List(Of Laserfiche.Holiday))
        ' Easter is expected last, after the holidays that come from the calendar.
        Assert.Equal({"New Year's Day", "Memorial Day", "Independence Day", "Thanksgiving", "Day after Thanksgiving", "Christmas", "Easter"},
                     holidays.Select(Function(h) h.Name))
        Assert.Equal(New List(Of DayOfWeek) From {DayOfWeek.Saturday, DayOfWeek.Sunday}, CType(args(1), List(Of DayOfWeek)))
        Assert.True(CBool(args(2)))
        Assert.Equal(2, args(3))
    End Sub

    <Fact>
    Public Sub ToLfHolidayRaisesMonthAndOccurrenceAndParsesEnumsByName()
        Dim memorialDay = StoredHoliday("Memorial Day").ToLfHoliday()
        Assert.Equal(5, memorialDay.Month)
        ' With 5, XDateTime.StartOf lands on the last Monday. For 2025 it counts from 1 May, a
        ' Thursday, 4 days to 5 May plus 28 to 2 June, leaves May and steps back 7 to 26 May.
        Assert.Equal(5, memorialDay.WeekOfMonth)
        Assert.Equal(DayOfWeek.Monday, memorialDay.DayOfWeek)
        Assert.Equal(Laserfiche.StartType.FloatingDate, memorialDay.StartType)

        Dim dayAfter = StoredHoliday("Day after Thanksgiving").ToLfHoliday()
        Assert.Equal("Thanksgiving", dayAfter.TiedToWhich)
        Assert.True(dayAfter.TieMoveForward)
        ' StartOf begins one day after Thanksgiving's start and steps forward until a Friday, so a
        ' Thursday Thanksgiving gives the next day.
        Assert.Equal(DayOfWeek.Friday, dayAfter.TiedDayOfWeek)
        ' With NextWorkday, a Christmas on a weekend day moves forward. 25 December 2022 was a
        ' Sunday, so with a Saturday and Sunday weekend it starts on Monday 26 December.
        Assert.Equal(Laserfiche.WeekendAction.NextWorkday, StoredHoliday("Christmas").ToLfHoliday().WeekendAction)

        ' ThrowsAny accepts any exception type, so this pins only that a HolidayClass left at its
        ' defaults does not convert.
        Assert.ThrowsAny(Of Exception)(Function() New HolidayClass().ToLfHoliday())
    End Sub

    <Fact>
    Public Sub EasterDateForGregorianYearsOnly()
        Assert.Equal(New Date(2024, 3, 31), Easter.GetEasterDate(2024))
        Assert.Equal(New Date(2025, 4, 20), Easter.GetEasterDate(2025))
        ' 1582, the year the Gregorian calendar began, yields Date.MinValue instead of a date, so
        ' a caller has to test for that value.
        Assert.Equal(Date.MinValue, Easter.GetEasterDate(1582))
    End Sub

    <Fact>
    Public Sub CreateLicenseStoresTheTrialCodeWhenNothingLoadsAndIsNotValid()
        ' The False argument makes the delete a no-op when the key is absent, so the test starts
        ' with no stored code whatever earlier runs left.
        Registry.CurrentUser.DeleteSubKeyTree(CryptoLicense.RegistryKeyPath, False)

        ' With no registry code and no licence file beside the assembly, nothing loads, and the
        ' asserts show CreateLicense then saves the trial code to the registry.
        Dim license = LicenseModule.CreateLicense()

        Assert.Equal("<TRIAL_LICENSE_CODE>", license.LicenseCode)
        Assert.Equal("<TRIAL_LICENSE_CODE>", Registry.CurrentUser.OpenSubKey(CryptoLicense.RegistryKeyPath).GetValue("LicenseCode"))
        Assert.NotEqual(LicenseStatus.Valid, license.Status)
        Assert.Equal("", license.LicenseServiceURL)
    End Sub

    <Fact>
    Public Sub CreateLicenseLoadsTheFileBesideTheAssembly()
        ' The file goes in the directory of the assembly that holds Easter, where CreateLicense
        ' finds activity.license. The Finally deletes it so the registry test above never sees it.
        Dim licenseFile = Path.Combine(Path.GetDirectoryName(New Uri(GetType(Easter).Assembly.CodeBase).LocalPath), "activity.license")
        File.WriteAllText(licenseFile, "CODE-FROM-FILE")
        Try
            Dim license = LicenseModule.CreateLicense()
            Assert.Equal(LicenseStorageMode.ToFile, license.StorageMode)
            Assert.Equal("CODE-FROM-FILE", license.LicenseCode)
        Finally
            File.Delete(licenseFile)
        End Try
    End Sub
End Class
