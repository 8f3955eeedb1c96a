' Brings an existing Access database file up to the current layout by checking table Rapportages
' for columns and adding any that are missing. Each of the three blocks runs a SELECT on the
' shared oConnection inside a SyncLock, treats a failed Fill as "column absent", and then runs
' ALTER TABLE through the same data adapter. The InvPlan block also copies the file first and ends
' the application if the copy or the ALTER fails. It then moves old Type values over to
' investigation plan codes and to names read from General_2017. Every block closes the connection
' before the next block reopens it with dbOpenConnection.
Imports System.IO
Imports System.Data.OleDb


Partial Module Database

    ''' <summary>
    ''' A path that does not exist returns at once with no change. Otherwise the blocks run in a
    ''' fixed order (LAVSZaaknummer, the InvPlan group, ArchiefFolder), and each one checks its
    ''' columns whatever happened in the block before it.
    ''' </summary>
    Public Sub checkDatabase(ByVal lsDbSource As String)
        Dim SQL As String
        Dim iError As Int16
        Dim oCmd As OleDb.OleDbCommand
        Dim ds As DataSet
        Dim oda As OleDb.OleDbDataAdapter

        ToDump("checkDatabase lsDBSource=" & lsDbSource)
        If Not File.Exists(lsDbSource)

            Exit Sub

        End If

        ' The wait cursor is reset only at the end of the method; the End statements in the
        ' InvPlan block stop the process before that reset.
        Cursor.Current = Cursors.WaitCursor


        ' ----------------------------------------------------------------
        '   Check existence of field LAVSZaaknummer in table Rapportages
        ' ----------------------------------------------------------------
        SQL = "SELECT LAVSZaaknummer FROM Rapportages"
        oCmd = New OleDbCommand(SQL)
        ds = New DataSet
        oda = New OleDbDataAdapter

        ' Locking on the shared connection keeps the open, the statements and the close here from
        ' mixing with other code that locks on oConnection.
        SyncLock oConnection
            dbOpenConnection(lsDbSource)

            oCmd.CommandType = CommandType.Text
            oCmd.Connection = oConnection

            oda.SelectCommand = oCmd

            Dim oCmb1 As OleDbCommandBuilder = New OleDbCommandBuilder(oda)

            iError = 0

            Try
                ' Any exception counts as a missing column, so iError becomes 1 whatever the cause
                ' of the failure.
                oda.Fill(ds)
            Catch ex As Exception
                iError = 1
            End Try

            If iError = 1 Then ' Error, field LAVSZaaknummer does not exist --> Add it
                SQL = "ALTER TABLE Rapportages ADD LAVSZaaknummer TEXT(50)"
                oCmd = New OleDbCommand(SQL)
                oCmd.CommandType = CommandType.Text
                oCmd.Connection = oConnection

                oda.SelectCommand = oCmd

                oCmb1 = New OleDbCommandBuilder(oda)

                Try
                    ' Fill is used here to run a non-query statement. An error is swallowed, so
                    ' the column simply stays missing until the next call.
                    oda.Fill(ds)
                Catch exc As Exception
                End Try

            End If
            ' All objects are released and the connection is closed, because the next block opens
            ' the connection again itself.
            ds.Dispose()
            oConnection.Close()
            oCmd.Dispose()
            oda.Dispose()
        End SyncLock

        ' -----------------------------------------------------
        '   Check existence of field InvPlan in table Rapportages
        ' -------------------------------------------------------
        SQL = "SELECT InvPlan,InvPlanCode,Complex,Pre2017 FROM Rapportages"
        ' One query tests all four columns together, so the block below adds them as a single
        ' group.
        oCmd = New OleDbCommand(SQL)
        ds = New DataSet
        oda = New OleDbDataAdapter

        ' Holds the Overview text of the matching investigation plan. It stays empty when no plan
        ' matches, and an empty value is what gets written then.
        Dim lsInvPlan As String = ""

        SyncLock oConnection
            dbOpenConnection(lsDbSource)

            oCmd.CommandType = CommandType.Text
            oCmd.Connection = oConnection

            oda.SelectCommand = oCmd

            Dim oCmb As OleDbCommandBuilder = New OleDbCommandBuilder(oda)

            iError = 0

            Try
                oda.Fill(ds)
            Catch ex As Exception
                iError = 1
            End Try

            If iError = 1 Then ' Error, field InvPlan does not exist --> Add it
                ' The backup name drops the last four characters of the path (the extension) and
                ' adds "_", a 14-digit yyyyMMddHHmmss stamp and ".mdb". For example,
                ' C:\data\rap.mdb becomes C:\data\rap_<stamp>.mdb next to the original.
                Dim lsDbSourceCopy As String = lsDbSource.Substring(0, lsDbSource.Length - 4) & "_" & Format(Now(), "yyyyMMddHHmmss").ToString & ".mdb"
                Try
                    ' Overwrite is allowed. A copy error is not reported here; the existence check
                    ' below is what decides whether the copy worked.
                    File.Copy(lsDbSource, lsDbSourceCopy, True)
                Catch exx As Exception
                End Try
                ' The migration never runs without a backup. The splash is hidden, a message is
                ' shown, the license is released and End stops the whole process.
                If Not File.Exists(lsDbSourceCopy) Then

                    ' Which splash screen gets hidden depends on gsTypeOfSplash.
                    If gsTypeOfSplash = "NEWBATCH" Then
                        gsRALVORIAApplications.SplashScreenBadgeHide(gdDateStart)
                    Else
                        gsRALVORIAApplications.SplashScreenHide(gdDateStart)
                    End If

                    MsgBox(AlgemeenGebruiktAsbestSoftware.TEKST(3879), MsgBoxStyle.Exclamation, gsSoftwareNaam)
                    Dim lcCrypto As New CryptoLicensingClass()
                    lcCrypto.ReleaseLicense()
                    End

                End If

                ' One ALTER adds all four columns. If it fails, the application exits in the same
                ' way as when the backup is missing.
                SQL = "ALTER TABLE Rapportages ADD InvPlan TEXT(255),InvPlanCode TEXT(255),Complex TEXT(10),Pre2017 Text(1)"
                oCmd = New OleDbCommand(SQL)
                oCmd.CommandType = CommandType.Text
                oCmd.Connection = oConnection

                oda.SelectCommand = oCmd

                oCmb = New OleDbCommandBuilder(oda)

                Try
                    oda.Fill(ds)
                Catch exc As Exception

                    If gsTypeOfSplash = "NEWBATCH" Then
                        gsRALVORIAApplications.SplashScreenBadgeHide(gdDateStart)
                    Else
                        gsRALVORIAApplications.SplashScreenHide(gdDateStart)
                    End If

                    MsgBox(TEKSTEN(3877), MsgBoxStyle.Exclamation, gsSoftwareNaam)
                    Dim lcCrypto As New CryptoLicensingClass()
                    lcCrypto.ReleaseLicense()
                    End

                End Try


                ' Mark existing reports as Pre2017
                SQL = "Update Rapportages "
                ' There is no WHERE clause, so every row present at this point is marked
                ' Pre2017='1'.
                SQL += "SET Pre2017='1'"


                oCmd = New OleDbCommand(SQL)
                oCmd.CommandType = CommandType.Text
                oCmd.Connection = oConnection

                oda.SelectCommand = oCmd

                oCmb = New OleDbCommandBuilder(oda)

                Try
                    oda.Fill(ds)
                Catch exc As Exception
                End Try

                Dim lIP As Integer

                ' How is the Pre2017 type A InvPlan named now
                For lIP = 1 To General_2017.giNrInvestigationPlans
                    ' The Type is compared without regard to case, and the first match wins. The
                    ' loop is 1-based and runs up to giNrInvestigationPlans.
                    If General_2017.gsInvestigationPlan(lIP).Type.ToLower = "PRE2017TYPEA".ToLower Then
                        lsInvPlan = General_2017.gsInvestigationPlan(lIP).Overview
                        Exit For
                    End If
                Next


                ' Convert type, Pre2017 A
                SQL = "Update Rapportages "
                ' Rows whose Type is exactly 'A', 'A, 0' or 'A, Globaal' get the code
                ' PRE2017TYPEA; rows with any other Type keep no code.
                SQL += "SET InvPlanCode='PRE2017TYPEA' Where Type='A' or Type='A, 0' or Type='A, Globaal'"


                oCmd = New OleDbCommand(SQL)
                oCmd.CommandType = CommandType.Text
                oCmd.Connection = oConnection

                oda.SelectCommand = oCmd

                oCmb = New OleDbCommandBuilder(oda)

                Try
                    oda.Fill(ds)
                Catch exc As Exception
                End Try

                SQL = "Update Rapportages "
                ' OleDb parameters are matched by position, so the single ? takes the one value
                ' added below, whatever its name.
                SQL += "SET InvPlan=? Where InvPlanCode='PRE2017TYPEA'"


                oCmd = New OleDbCommand(SQL)
                oCmd.CommandType = CommandType.Text
                ' If no plan of type PRE2017TYPEA was found, every row with code A gets an empty
                ' InvPlan.
                oCmd.Parameters.AddWithValue("@InvPlan", lsInvPlan)
                oCmd.Connection = oConnection

                oda.SelectCommand = oCmd

                oCmb = New OleDbCommandBuilder(oda)

                Try
                    oda.Fill(ds)
                Catch exc As Exception
                End Try

                ' How is the Pre2017 type B InvPlan named now
                lsInvPlan = ""
                ' lsInvPlan is cleared first so that type B rows do not take type A's name when no
                ' type B plan exists.
                For lIP = 1 To General_2017.giNrInvestigationPlans
                    If General_2017.gsInvestigationPlan(lIP).Type.ToLower = "PRE2017TYPEB".ToLower Then
                        lsInvPlan = General_2017.gsInvestigationPlan(lIP).Overview
                        Exit For
                    End If
                Next


                ' Convert type, Pre2017 B
                SQL = "Update Rapportages "
                ' Same mapping as for type A, using the three B variants of Type.
                SQL += "SET InvPlanCode='PRE2017TYPEB' Where Type='B' or Type='B, 0' or Type='B, Globaal'"

                oCmd = New OleDbCommand(SQL)
                oCmd.CommandType = CommandType.Text
                oCmd.Connection = oConnection

                oda.SelectCommand = oCmd

                oCmb = New OleDbCommandBuilder(oda)

                Try
                    oda.Fill(ds)
                Catch exc As Exception
                End Try

                ' Convert Type
                SQL = "Update Rapportages "
                SQL += "SET InvPlan=? Where InvPlanCode='PRE2017TYPEB'"

                oCmd = New OleDbCommand(SQL)
                oCmd.CommandType = CommandType.Text
                ' Uses the type B name found in the loop above.
                oCmd.Parameters.AddWithValue("@InvPlan", lsInvPlan)
                oCmd.Connection = oConnection

                oda.SelectCommand = oCmd

                oCmb = New OleDbCommandBuilder(oda)

                Try
                    oda.Fill(ds)
                Catch exc As Exception
                End Try

            End If
            ' The cleanup runs whether or not the migration ran, and the connection is closed
            ' before the ArchiefFolder check reopens it.
            ds.Dispose()
            oConnection.Close()
            oCmd.Dispose()
            oda.Dispose()
        End SyncLock


        ' ---------------------------------------------------------
        '   Check existence of field ArchiefFolder in table Rapportages
        ' ---------------------------------------------------------
        SQL = "SELECT ArchiefFolder FROM Rapportages"
        ' Same probe and add pattern as the LAVSZaaknummer block, applied to ArchiefFolder.
        oCmd = New OleDbCommand(SQL)
        ds = New DataSet
        oda = New OleDbDataAdapter

        SyncLock oConnection
            dbOpenConnection(lsDbSource)

            oCmd.CommandType = CommandType.Text
            oCmd.Connection = oConnection

            oda.SelectCommand = oCmd

            Dim oCmb As OleDbCommandBuilder = New OleDbCommandBuilder(oda)

            iError = 0

            Try
                oda.Fill(ds)
            Catch ex As Exception
                iError = 1
            End Try

            If iError = 1 Then ' Error, field ArchiefFolder does not exist --> Add it
                ' MEMO is the Access long-text type, so this column has no fixed length the way
                ' the TEXT(n) columns above do.
                SQL = "ALTER TABLE Rapportages ADD ArchiefFolder MEMO"
                oCmd = New OleDbCommand(SQL)
                oCmd.CommandType = CommandType.Text
                oCmd.Connection = oConnection

                oda.SelectCommand = oCmd

                oCmb = New OleDbCommandBuilder(oda)

                Try
                    oda.Fill(ds)
                Catch exc As Exception
                End Try

            End If
            ds.Dispose()
            oConnection.Close()
            oCmd.Dispose()
            oda.Dispose()
        End SyncLock

        ' Puts the cursor back, and DoEvents lets waiting UI messages run before control goes back
        ' to the caller.
        Cursor.Current = Cursors.Default
        Application.DoEvents()

    End Sub

End Module
