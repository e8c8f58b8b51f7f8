' Holds the set of sails currently flown: a mainsail with its reef count, plus a headsail,
' staysail and spinnaker, each stored as a name and an id. FillFromString resets every field and
' then reads a colon-separated string. The Label overloads build a display string joined with " +
' ", and idLabel builds a key joined with colons. HasStaysailUp counts the foresails flown, and
' ClearStaysail relies on that count to drop the inner ones.
Imports CommonFilesUtil

Namespace PerformanceObjects

Public Class clSailsUp
    '--------------------------
    '  CLASS clSailsUp
    '--------------------------
    Public Mainsail As String = ""
    Public idMainsail As Long = 0
    Public MainsailReef As Integer = 0
    Public Headsail As String = ""
    Public idHeadsail As Long = 0
    Public Staysail As String = ""
    Public idStaysail As Long = 0
    Public Spinnaker As String = ""
    Public idSpinnaker As Long = 0
    '--------------------------------------
    Public Function HasSail(ByVal sailName As String) As Boolean
        If sailName = "" Then
            Return False
        ElseIf sailName = Mainsail Then
            Return True
        ElseIf sailName = Mainsail & ":" & MainsailReef & " (ketch)" Then
            Return True
        ElseIf sailName = Mainsail & " + " & MainsailReef & " reefs" Then
            Return True
        ElseIf sailName = Headsail Then
            Return True
        ElseIf sailName = Staysail Then
            Return True
        ElseIf sailName = Spinnaker Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Fields come in a fixed order with the reef last, e.g. "Main:J2::A2:1". Empty slots keep
    ''' their place, so the positions stay stable.
    ''' </summary>
    Public Function idLabel() As String
        Return Mainsail & ":" & Headsail & ":" & Staysail & ":" & Spinnaker & ":" & MainsailReef
    End Function
    Public Function HasStaysailUp() As Boolean
        '-- Is there a Head sail AND a Stay Sail, one of them given, or Head sail, Stay Sail and Spinnaker.  
        '   These are the cases which affect AWA.
        '-------------------------------------------
        Dim iSailCounter As Integer = 0
        If Headsail <> "" Then iSailCounter += 1
        If Staysail <> "" Then iSailCounter += 1
        If Spinnaker <> "" Then iSailCounter += 1

        ' Two or more of headsail, staysail and spinnaker must be set; the mainsail is never
        ' counted.
        If iSailCounter > 1 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' With a spinnaker up, both headsail and staysail are dropped. Otherwise the headsail stays
    ''' and only the staysail is cleared. Nothing changes when fewer than two foresails are set.
    ''' </summary>
    Public Sub ClearStaysail()
        If HasStaysailUp() Then
            If Spinnaker <> "" Then
                Headsail = ""
                Staysail = ""
            ElseIf Headsail <> "" Then
                Staysail = ""
            End If
        End If
    End Sub
    Public ReadOnly Property IsEmpty As Boolean
        Get
            ' A reef number on its own keeps the set non-empty; ids are not checked.
            If Mainsail = "" And Headsail = "" And Staysail = "" And Spinnaker = "" And MainsailReef = 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
    ''' <summary>
    ''' With a spinnaker and a headsail up this gives e.g. "J2 + SR"; in every other case it returns
    ''' Staysail alone, which may be empty.
    ''' </summary>
    Public Function Label_StaysailOnly() As String
        '--------------------------------------------
        If Spinnaker <> "" Then
            If Headsail <> "" Then
                Return Headsail & [IIf](Staysail = "", "", " + " & Staysail)
            Else
                Return Staysail
            End If
        Else
            Return Staysail
        End If
    End Function
    Public Function Label() As String
        Return Label(True, True, True)
    End Function
    Public Function Label(bShowMainsail As Boolean, bShowReef As Boolean, bShowStaysail As Boolean) As String
        Return Label(bShowMainsail, bShowReef, bShowStaysail, False)
    End Function
    ''' <summary>
    ''' For example, Mainsail "Main", Spinnaker "A2", Headsail "J1" and reef 2, with all flags set,
    ''' gives "Main + A2 + J1 + 2 reefs". Ketch numbering turns the reef part into "002 reefs".
    ''' </summary>
    Public Function Label(bShowMainsail As Boolean, bShowReef As Boolean, bShowStaysail As Boolean, bKetchReefNumbering As Boolean) As String
        '---------------------------------------
        Dim strX As String = ""

        If Mainsail <> "" Then strX = [IIf](bShowMainsail, Mainsail, "")
        '************************************
        '-- Now add the staysail, if requested.
        '************************************
        If bShowStaysail Then
            If Spinnaker <> "" Then strX = strX & [IIf](strX = "", "", " + ") & Spinnaker
            If Headsail <> "" Then strX = strX & [IIf](strX = "", "", " + ") & Headsail
            If Staysail <> "" Then strX = strX & [IIf](strX = "", "", " + ") & Staysail
        Else
            ' Without staysails only one foresail is shown, taken in priority order: spinnaker,
            ' then headsail, then staysail.
            If Spinnaker <> "" Then
                strX = strX & [IIf](strX = "", "", " + ") & Spinnaker
            ElseIf Headsail <> "" Then
                strX = strX & [IIf](strX = "", "", " + ") & Headsail
            ElseIf Staysail <> "" Then
                strX = strX & [IIf](strX = "", "", " + ") & Staysail
            End If
        End If
        '----------------------------------------
        '-- Now add the reef value, if requested --
        '----------------------------------------
        If bShowReef Then
            If MainsailReef > 0 Then
                ' Only single-digit reefs are padded with two zeros; 10 and above print as they
                ' are.
                If bKetchReefNumbering AndAlso MainsailReef < 10 Then
                    strX = strX & [IIf](strX = "", "", " + ") & "00" & MainsailReef & " reefs"
                Else
                    strX = strX & [IIf](strX = "", "", " + ") & MainsailReef & " reefs"
                End If
            End If
        End If
        '----------------------------------------

        If strX.Length = 0 Then
            Return ""
        End If

        If Mid(strX, 1, 1) = " + " Then strX = Mid(strX, 2, strX.Length - 1)
        If strX.Length = 0 Then
            Return ""
        End If
        If Mid(strX, strX.Length, 1) = " + " Then strX = Mid(strX, 1, strX.Length - 1)
        Return strX
    End Function
    Public Sub FillFromString(strSailsUp As String)
        '-------------------------------------------------
        Mainsail = ""
        MainsailReef = 0
        idMainsail = 0
        '
        Headsail = ""
        idHeadsail = 0
        '
        Staysail = ""
        idStaysail = 0
        '
        Spinnaker = ""
        idSpinnaker = 0

        ' Field 0 holds the mainsail and an optional reef, e.g. "Main 2 reefed:J1::A2" gives Main,
        ' reef 2, J1, an empty staysail and A2. Missing trailing fields keep the cleared empty
        ' values.
        Dim straSailsUp() As String = Split(strSailsUp, ":")
        Try
            If InStr(straSailsUp(0), " ") Then
                straSailsUp(0) = straSailsUp(0).Replace(" reefed", "")
                Dim astrMain() As String = Split(straSailsUp(0), " ")
                Mainsail = astrMain(0)
                ' A non-numeric second word is ignored and the reef stays 0. The Catch swallows
                ' any exception, so the later fields are still read.
                If astrMain.Length > 1 Then
                    If modUtilities.IsNumeric(astrMain(1)) Then
                        MainsailReef = astrMain(1)
                    End If
                End If
            Else
                Mainsail = straSailsUp(0)
                MainsailReef = 0
            End If
        Catch ex As Exception

        End Try
        If straSailsUp.Length >= 2 Then
            Try
                Headsail = straSailsUp(1)
            Catch ex As Exception
            End Try
        End If

        If straSailsUp.Length >= 3 Then
            Try
                Staysail = straSailsUp(2)
            Catch ex As Exception
            End Try
        End If

        If straSailsUp.Length >= 4 Then
            Try
                Spinnaker = straSailsUp(3)
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Ids are copied as well as names, so editing the copy leaves this instance unchanged.
    ''' </summary>
    Public Function Copy() As clSailsUp
        '-----------------------------
        Dim dupe As New clSailsUp
        '
        dupe.Mainsail = Mainsail
        dupe.idMainsail = idMainsail
        dupe.MainsailReef = MainsailReef
        dupe.Headsail = Headsail
        dupe.idHeadsail = idHeadsail
        dupe.Staysail = Staysail
        dupe.idStaysail = idStaysail
        dupe.Spinnaker = Spinnaker
        dupe.idSpinnaker = idSpinnaker

        Return dupe
    End Function
    '===========================================================================
    Public Function IsEqualTo(ByVal sailsup As clSailsUp) As Boolean
        ' Only names and reef are compared, so two sets that differ only in their ids count as
        ' equal.
        If IsNothing(sailsup) Then Return False
        If Mainsail <> sailsup.Mainsail Then Return False
        If MainsailReef <> sailsup.MainsailReef Then Return False
        If Headsail <> sailsup.Headsail Then Return False
        If Staysail <> sailsup.Staysail Then Return False
        If Spinnaker <> sailsup.Spinnaker Then Return False

        Return True
    End Function
End Class
End Namespace
