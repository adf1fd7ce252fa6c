Imports System.Drawing
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports TimeSnapper
Imports TimeSnapperPluginAPI

Public Class FilterAndPrivacyTests
    <Fact> Public Sub ExcludedAppliesExcludeAndOnlyIncludeConditionsWithWildcards()
        ' Conditions are separated by CRLF with a trailing one. A plain condition such as
        ' "solitaire" matches the whole program name regardless of case, which is why "solitaire2"
        ' is kept. "*bank*" matches inside the caption or the URL.
        Dim exclude As New Filter With {.Inclusive = False, .Conditions = "solitaire" & vbCrLf & "*bank*" & vbCrLf}
        Assert.True(Filters.Excluded(exclude, "SOLITAIRE", "", Nothing))
        Assert.False(Filters.Excluded(exclude, "solitaire2", "cards", Nothing))
        Assert.True(Filters.Excluded(exclude, "firefox", "My Bank account", Nothing))
        Assert.True(Filters.Excluded(exclude, "firefox", "Home", "https://bank.example/login"))
        Assert.False(Filters.Excluded(exclude, "firefox", "Home", "https://news.example/"))

        ' In an include-only filter, anything that does not match is excluded. "work*" matches
        ' "Work notes" from the start, but not "homework", where "work" comes last.
        Dim include As New Filter With {.Inclusive = True, .Conditions = "work*"}
        Assert.False(Filters.Excluded(include, "editor", "Work notes", Nothing))
        Assert.True(Filters.Excluded(include, "editor", "homework", Nothing))

        ' The built-in no-filter entry excludes nothing, and its name is read-only whatever its
        ' case. A Nothing name is not read-only.
        Dim seed As Filter = Common.DB.GetFilter(Filters.NoFilterName)
        Assert.False(Filters.Excluded(seed, "anything", "at all", "https://x.example/"))
        Assert.True(Filters.IsReadonlyFilter(seed.Name))
        Assert.True(Filters.IsReadonlyFilter("NO FILTER"))
        Assert.False(Filters.IsReadonlyFilter("My filter"))
        Assert.False(Filters.IsReadonlyFilter(Nothing))
    End Sub

    <Fact> Public Sub FilterCreatedEditedAndDeletedInTheFiltersWindowsPersists()
        TestDb.Folder()
        Using props As New frmFilterProperties(Nothing)
            ' Show raises the form's Load, so its controls are filled before the test sets them.
            props.Show()
            Assert.True(props.txtConditions.Enabled)
            ' The surrounding spaces are trimmed when saved, so the filter is found as "t1 games".
            props.txtFilterName.Text = "  t1 games "
            props.rbExcludeApps.Checked = True
            props.txtConditions.Text = "sol*" & vbCrLf & "mines"
            props.btnOK.PerformClick()
        End Using
        Dim created As Filter = Common.DB.GetFilter("t1 games")
        Assert.False(created.Inclusive)
        Assert.Equal("sol*" & vbCrLf & "mines", created.Conditions)

        ' Opening by name loads the stored filter. Renaming it and switching to include-only must
        ' leave no row under the old name.
        Using props As New frmFilterProperties("t1 games")
            props.Show()
            Assert.True(props.rbExcludeApps.Checked)
            props.txtFilterName.Text = "t1 play"
            props.rbOnlyIncludeApps.Checked = True
            props.btnOK.PerformClick()
        End Using
        Assert.DoesNotContain("t1 games", Common.DB.GetFilterArray().Cast(Of String))
        Assert.True(Common.DB.GetFilter("t1 play").Inclusive)

        Using list As New frmFilters
            list.Show()
            ' Deleting from the list window must remove the filter both from the list box and from
            ' the database.
            list.lbFilters.SelectedItem = "t1 play"
            list.btnDelete.PerformClick()
            Assert.DoesNotContain("t1 play", list.lbFilters.Items.Cast(Of String))
        End Using
        Assert.DoesNotContain("t1 play", Common.DB.GetFilterArray().Cast(Of String))

        ' The read-only filter opens with its name and conditions locked.
        Using props As New frmFilterProperties(Filters.NoFilterName)
            props.Show()
            Assert.False(props.txtConditions.Enabled)
            Assert.False(props.txtFilterName.Enabled)
        End Using
    End Sub

    <Fact> Public Sub FilterDialogsLeftToTheFinalizerLeaveTheirOwnersAFontToLayOutWith()
        TestDb.Folder()
        Dim fonts As WeakReference() = LeaveOwnedFilterDialogs(10)
        ' Several collect-and-wait rounds give finalizers time to run: dialogs first, then the
        ' owners they made unreachable.
        For i As Integer = 1 To 3
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Next
        Assert.All(fonts, Sub(f) Assert.True(f.IsAlive, "an owner's font was finalized with it"))
    End Sub

    ''' <summary>
    ''' Filter dialogs nobody disposes, each owned by another, as ShowDialog owns a dialog by the
    ''' window in front. Mono's finalizer detaches each from its owner, which lays the owner out
    ''' with its font. Returns the owners' fonts.
    ''' </summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Shared Function LeaveOwnedFilterDialogs(count As Integer) As WeakReference()
        ' Only weak references to the owners' fonts leave this method, so nothing keeps the
        ' dialogs or their owners alive once it returns.
        Return Enumerable.Range(1, count).Select(Function(i)
                                                     Dim dialog As New frmFilterProperties(Nothing)
                                                     dialog.Owner = New frmFilterProperties(Nothing)
                                                     Return New WeakReference(dialog.Owner.Font)
                                                 End Function).ToArray
    End Function

    <Fact> Public Sub CaptureSkipsWhatTheActiveFilterExcludesButNotAManualShot()
        TestDb.Folder()
        ' Capture settings are saved here and restored in Finally, so other tests see them
        ' unchanged.
        Dim skipSame As Boolean = Common.MySettings.SkipSnapshotIfChecksumSame
        Dim alsoIdle As Boolean = Common.MySettings.TakeSnapshotAlsoWhenIdle
        ' A "*" condition in an exclude filter matches every program, so any automatic shot under
        ' this filter is skipped.
        Common.DB.SetFilter(Nothing, New Filter With {.Name = "t1 everything", .Inclusive = False, .Conditions = "*"})
        Dim main As frmMain = TestShots.NewMain()
        Dim marker As Form = ShowMarker()
        Try
            ' Checksum skipping is turned off so a screen that has not changed is still saved, and
            ' idle capture is turned on because nobody uses the test machine.
            Common.MySettings.SkipSnapshotIfChecksumSame = False
            Common.MySettings.TakeSnapshotAlsoWhenIdle = True
            Common.MySettings.ActiveFilter = "t1 everything"
            Dim before As Integer = ShotsToday()
            ' TakeSnapshot(False) is the automatic capture and is filtered out. TakeSnapshot(True)
            ' is the manual one and is saved anyway, adding one row.
            main.TakeSnapshot(False)
            Assert.Equal(before, ShotsToday())
            main.TakeSnapshot(True)
            Assert.Equal(before + 1, ShotsToday())
            Common.MySettings.ActiveFilter = "My filter"
            main.TakeSnapshot(False)
            ' With the ordinary filter, the automatic capture adds the second row. Any capture
            ' errors are shown if it does not.
            Assert.True(before + 2 = ShotsToday(), CaptureErrors.FormatErrors())
        Finally
            Common.MySettings.ActiveFilter = "My filter"
            Common.MySettings.SkipSnapshotIfChecksumSame = skipSame
            Common.MySettings.TakeSnapshotAlsoWhenIdle = alsoIdle
            Common.DB.DeleteFilter("t1 everything")
            marker.Dispose()
            main.Dispose()
        End Try
    End Sub

    <Fact> Public Sub ProtectedShotIsUnreadableOnDiskAndOpensOnlyWithItsPassword()
        TestDb.Folder()
        Dim skipSame As Boolean = Common.MySettings.SkipSnapshotIfChecksumSame
        Dim main As frmMain = TestShots.NewMain()
        Dim marker As Form = ShowMarker()
        Try
            Common.MySettings.SkipSnapshotIfChecksumSame = False
            main.TakeSnapshot(True)
            Dim plain As DataRow = LastShotToday()
            ' Options stores the protection before the passwords are found to match.
            Common.MySettings.ProtectScreenshots = True
            main.TakeSnapshot(True)
            Dim noPassword As DataRow = LastShotToday()
            Common.MySettings.ProtectionPassword = "Pa55word"
            main.TakeSnapshot(True)
            Dim secured As DataRow = LastShotToday()

            ' CIntNull turns a null PwdId into 0, the value the plain shots are checked against
            ' below.
            Dim pwdId As Integer = Common.CIntNull(secured("PwdId"), 0)
            Assert.Equal(Common.MySettings.ActivePwdId, pwdId)
            ' The protected file on disk is not a readable image, but decrypting its stream with
            ' the password gives a bitmap.
            Assert.ThrowsAny(Of Exception)(Sub() Image.FromFile(CStr(secured("Filename"))).Dispose())
            Using file As New FileStream(CStr(secured("Filename")), FileMode.Open, FileAccess.Read), bmp As New Bitmap(Crypto.Decrypt(file, "Pa55word"))
                Assert.True(bmp.Width > 0)
            End Using

            Dim passwords As New PasswordManager
            ' The password check is case-sensitive. A wrong entry is rejected and stores nothing,
            ' so GetPassword still returns Nothing.
            Assert.False(passwords.AddEnteredPassword(pwdId, "pa55word"))
            Assert.Null(passwords.GetPassword(pwdId))
            Assert.True(passwords.AddEnteredPassword(pwdId, "Pa55word"))
            Assert.Equal("Pa55word", passwords.GetPassword(pwdId))

            ' The first two shots carry no password ID and open directly as images.
            For Each row As DataRow In {plain, noPassword}
                Assert.Equal(0, Common.CIntNull(row("PwdId"), 0))
                Using bmp As New Bitmap(CStr(row("Filename")))
                    Assert.True(bmp.Width > 0)
                End Using
            Next
        Finally
            Common.MySettings.ProtectScreenshots = False
            Common.MySettings.SkipSnapshotIfChecksumSame = skipSame
            marker.Dispose()
            main.Dispose()
        End Try
    End Sub

    Private Shared Function ShotsToday() As Integer
        Return Common.DB.GetActivity(Today, Today.AddDays(1)).Rows.Count
    End Function

    Private Shared Function LastShotToday() As DataRow
        ' Sorting by Id descending puts the newest shot first. An empty day fails with the capture
        ' errors as the message.
        Dim rows As DataRow() = Common.DB.GetActivity(Today, Today.AddDays(1)).Select("", "Id DESC")
        Assert.True(rows.Length > 0, CaptureErrors.FormatErrors())
        Return rows(0)
    End Function

    ''' <summary>
    ''' A window of a colour of its own on screen while shots are taken, so the screen the last shot
    ''' saw (the shot skipped when identical) does not come back for later tests.
    ''' </summary>
    Private Shared Function ShowMarker() As Form
        ' Or-ing a random 24-bit value into &HFF000000 gives an opaque colour: a draw of &H123456
        ' becomes &HFF123456. Refresh and DoEvents paint the window before any shot is taken.
        Dim marker As New Form With {.BackColor = Color.FromArgb(&HFF000000 Or New Random().Next(&H1000000)), .StartPosition = FormStartPosition.Manual, .Location = Point.Empty, .Size = New Size(320, 240)}
        marker.Show()
        marker.Refresh()
        Application.DoEvents()
        Return marker
    End Function
End Class
