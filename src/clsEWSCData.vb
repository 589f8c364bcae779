' Groups plain public-field data classes for event login and connection settings, pass and score
' records, boat timing and path measurements, jump distances, start lists and a generic response
' wrapper. The Imports line is needed for the TcpClient and NetworkStream fields on ScoringScore.
' Logic is limited to the two Clone methods, constructors that convert or derive values, and
' ScoringScore.GetBuoyCount. GetBuoyCount fills score_buoy from score only when it is called, so
' callers must set score first and call it again after any change. The classes share no static
' state.
Imports System.Net.Sockets

Public Class clsEWSCData
    Public Class cls_ConnectMessage
        Public eventid As String                        ' event login
        Public eventsubid As String                     ' event sub id login
        Public pin As String
    End Class
    Public Class ConnectParams
        Public loggingdetail As String
        Public mode As String
        Public eventid As String
        Public eventsubid As String
        Public provider As String
        Public application As String
        Public application_key As String
        Public version As String
        Public username As String
    End Class
    Public Class Pass
        Public athleteId As String
        Public athleteName As String
        Public athleteCountry As String
        Public athleteRegion As String
        Public athleteEvent As String
        Public round As String
        Public passNumber As String
        Public speed As String
        Public rope As String
        Public split As String
        Public driver As Official               ' This was not included until later versions.
        Public Class Official
            Public officialId As String
            Public officialName As String
            Public officialCountry As String
        End Class
        ''' <summary>
        ''' Builds a field-by-field copy in which driver is always a new Official, so editing the
        ''' copy's driver never touches the original. When the source has no driver, the copy still
        ''' gets one, with all three fields set to empty strings rather than Nothing.
        ''' </summary>
        Public Function Clone() As Pass
            Dim newPass As New Pass
            newPass.athleteCountry = Me.athleteCountry
            newPass.athleteEvent = Me.athleteEvent
            newPass.athleteId = Me.athleteId
            newPass.athleteName = Me.athleteName
            newPass.athleteRegion = Me.athleteRegion
            newPass.driver = New Official
            If Not Me.driver Is Nothing Then
                newPass.driver.officialId = Me.driver.officialId
                newPass.driver.officialName = Me.driver.officialName
                newPass.driver.officialCountry = Me.driver.officialCountry
            Else
                newPass.driver.officialId = ""
                newPass.driver.officialName = ""
                newPass.driver.officialCountry = ""
            End If
            newPass.passNumber = Me.passNumber
            newPass.rope = Me.rope
            newPass.round = Me.round
            newPass.speed = Me.speed
            newPass.split = Me.split
            Return newPass
        End Function
    End Class
    ''' <summary>
    ''' Carries the same pass fields as Pass plus the raw score text and a buoy count derived from
    ''' it. Its nested Official has no id field and is a distinct type from Pass.Official, so one
    ''' cannot be assigned to the other.
    ''' </summary>
    Public Class ScoringScore
        Public athleteId As String
        Public athleteName As String
        Public athleteCountry As String
        Public athleteRegion As String
        Public athleteEvent As String
        Public round As String
        Public passNumber As String
        Public speed As String
        Public rope As String
        Public split As String
        Public driver As Official
        Public score As String

        ''' <summary>
        ''' Stays 0 until GetBuoyCount runs; nothing else shown sets it.
        ''' </summary>
        Public score_buoy As Double
        Public Class Official
            Public officialName As String
            Public officialCountry As String
        End Class
        Public NetworkStream As NetworkStream
        Public TcpClient As TcpClient
        ''' <summary>
        ''' Reads the leading number of score. With an "@", it takes the text ending two characters
        ''' before the "@", which assumes one separator character before it. Otherwise, with a "/",
        ''' it takes the text before the slash. With neither, or with an empty or Nothing score (VB
        ''' treats Nothing = "" as True), the result is 0. Example: "3.5 @ 10.75" has "@" at
        ''' position 5, so Left takes 3 characters, giving "3.5" and score_buoy 3.5; "4/6" gives 4.
        ''' </summary>
        Public Sub GetBuoyCount()
            ' Parse the score to get the number of buoys
            Try

                If Me.score = "" Then
                    score_buoy = 0
                Else
                    ' "@" is tested before "/", so a score containing both is parsed by the "@"
                    ' rule.
                    If InStr(Me.score, "@") > 0 Then
                        ' Writes only to debug output. It computes the same substring as the next
                        ' line, so any exception from Left or CDbl is raised here first and still
                        ' reaches the Catch.
                        Debug.Print(Left(Me.score, InStr(Me.score, "@") - 2))
                        score_buoy = CDbl(Left(Me.score, InStr(Me.score, "@") - 2))
                    ElseIf InStr(Me.score, "/") > 0 Then
                        score_buoy = CDbl(Left(Me.score, InStr(Me.score, "/") - 1))
                    Else
                        score_buoy = 0
                    End If
                End If
            Catch ex As Exception
                ' A non-numeric prefix makes CDbl throw. An "@" in the first position gives Left a
                ' length of -1, which also throws. Both cases end here with score_buoy set to 6.1
                ' instead of a parsed value.
                Debug.Print("Error processing score: " & Me.score & " - " & ex.Message)
                score_buoy = 6.1
            End Try
        End Sub
        ''' <summary>
        ''' Copies only the athlete and pass fields. score, score_buoy, NetworkStream and TcpClient
        ''' keep their defaults in the new object. driver is the same Official instance, so changing
        ''' the copy's driver also changes the original's.
        ''' </summary>
        Public Function Clone() As ScoringScore
            Dim NewScore As New ScoringScore
            NewScore.athleteCountry = Me.athleteCountry
            NewScore.athleteEvent = Me.athleteEvent
            NewScore.athleteId = Me.athleteId
            NewScore.athleteName = Me.athleteName
            NewScore.athleteRegion = Me.athleteRegion
            NewScore.driver = Me.driver
            NewScore.passNumber = Me.passNumber
            NewScore.rope = Me.rope
            NewScore.round = Me.round
            NewScore.speed = Me.speed
            NewScore.split = Me.split
            Return NewScore
        End Function
    End Class
    ''' <summary>
    ''' round, speed and passNumber are Integer and rope is Double here, while Pass keeps them as
    ''' strings, so moving values between the two needs explicit parsing.
    ''' </summary>
    Public Class msg_log_get
        Public athleteId As String
        Public athleteName As String
        Public athleteEvent As String
        Public round As Integer
        Public speed As Integer
        Public rope As Double
        Public passNumber As Integer
        Public messageType As String
    End Class
    Public Class msg_log_get_allstartlists
        Public eventName As String
    End Class
    Public Class Officials
        ''' <summary>
        ''' Both details are created with the container, so driver and boatJudge are never Nothing
        ''' on a new Officials, unlike Pass.driver.
        ''' </summary>
        Public driver As New officials_detail
        Public boatJudge As New officials_detail
        Public Class officials_detail
            Public officialId As String
            Public officialName As String
            Public officialCountry As String
            Public officialRegion As String
        End Class
    End Class
    Public Class boat_time_slalom
        Public athleteId As String
        Public athleteName As String
        Public athleteEvent As String
        Public round As Integer
        Public passNumber As Integer
        Public speed As String
        Public rope As String
        Public b1 As Double
        Public b2 As Double
        Public b3 As Double
        Public b4 As Double
        Public b5 As Double
        Public b6 As Double
        Public endgate As Double
    End Class
    Public Class boat_position
        Public position As String     'Feet or Metres
        Public time As String         'Seconds
    End Class
    Public Class boat_end
        Public position As String     'Feet or Metres
        Public time As String         'Seconds
        Public speed As String         'Feet or Metres

    End Class
    Public Class boat_time_jump
        Public athleteId As String
        Public athleteName As String
        Public athleteEvent As String
        Public passNumber As String
        Public speed As String
        Public rope As String
        Public nt As Double
        Public mt As Double
        Public et As Double
    End Class
    Public Class boat_data
        Public boatId As String
        Public boatManufacturer As String
        Public boatModel As String
        Public boatYear As String
        Public boatColor As String
        Public boatComment As String
    End Class

    Public Class boat_path_summary_record
        Public deviation As String
        Public zone As String
        Public cumulative As String
        ''' <summary>
        ''' Passes the input text through CInt and stores the result back into string fields.
        ''' Fractions are rounded to even: "12.6" becomes "13" and "2.5" becomes "2". Any text
        ''' IsNumeric rejects, including Nothing, becomes "0". A numeric value outside Integer range
        ''' makes CInt throw OverflowException out of the constructor. zone receives the same value
        ''' as deviation, and only c feeds cumulative.
        ''' </summary>
        Public Sub New(ByVal d As String, ByVal c As String)
            If IsNumeric(d) Then
                Me.deviation = CInt(d)
                Me.zone = CInt(d)
            Else
                Me.deviation = 0
                Me.zone = 0
            End If
            If IsNumeric(c) Then
                Me.cumulative = CInt(c)
            Else
                Me.cumulative = 0
            End If
        End Sub
    End Class
    Public Class boat_path_position_record
        Public position As String
        Public timems As String
        Public Sub New(position As String, timems As String)
            Me.position = position
            Me.timems = timems
        End Sub
    End Class
    Public Class boat_path_end_record
        Public position As String
        Public timems As String
        Public speeds As String
        Public Sub New(position As String, timems As String, speeds As String)
            Me.position = position
            Me.timems = timems
            Me.speeds = speeds
        End Sub
    End Class
    Public Class boat_path_summary_record_detail
        Public position As Integer
        Public deviation As Double
        Public Sub New(poscm As Integer, d As Double)
            Me.position = poscm
            Me.deviation = d
        End Sub
    End Class
    Public Class boat_path_dev
        Public p As Double
        Public d As Double
        Public Sub New(p_m As Double, d_m As Double)
            Me.p = p_m
            Me.d = d_m
        End Sub
    End Class
    ''' <summary>
    ''' The summary records are not created with the object, so pregate through b6 are each Nothing
    ''' until assigned.
    ''' </summary>
    Public Class boat_path_slalom
        Public athleteId As String
        Public athleteName As String
        Public athleteCountry As String
        Public athleteRegion As String
        Public athleteEvent As String
        Public driverId As String
        Public driverName As String
        Public driverNameSource As String
        Public boatId As String
        Public boatManufacturer As String
        Public boatModel As String
        Public boatYear As String
        Public boatColor As String
        Public boatComment As String
        Public round As Integer
        Public passNumber As Integer
        Public speed As String
        Public rope As String
        Public reride As String
        Public utcdatetime As String
        Public homologation As String
        Public pregate As boat_path_summary_record      ' 20
        Public gate As boat_path_summary_record         ' 40
        Public b1 As boat_path_summary_record           ' 60
        Public b2 As boat_path_summary_record           ' 60
        Public b3 As boat_path_summary_record           ' 60
        Public b4 As boat_path_summary_record           ' 60
        Public b5 As boat_path_summary_record           ' 60
        Public b6 As boat_path_summary_record           ' 60
    End Class
    ''' <summary>
    ''' Repeats every field of boat_path_slalom and adds detail. The two classes are not related by
    ''' inheritance, so values must be copied member by member.
    ''' </summary>
    Public Class boat_path_slalom_detail
        Public athleteId As String
        Public athleteName As String
        Public athleteCountry As String
        Public athleteRegion As String
        Public athleteEvent As String
        Public driverId As String
        Public driverName As String
        Public driverNameSource As String
        Public boatId As String
        Public boatManufacturer As String
        Public boatModel As String
        Public boatYear As String
        Public boatColor As String
        Public boatComment As String
        Public round As Integer
        Public passNumber As Integer
        Public speed As String
        Public rope As String
        Public reride As String
        Public utcdatetime As String
        Public homologation As String
        Public pregate As boat_path_summary_record      ' 20
        Public gate As boat_path_summary_record         ' 40
        Public b1 As boat_path_summary_record           ' 60
        Public b2 As boat_path_summary_record           ' 60
        Public b3 As boat_path_summary_record           ' 60
        Public b4 As boat_path_summary_record           ' 60
        Public b5 As boat_path_summary_record           ' 60
        Public b6 As boat_path_summary_record           ' 60
        ''' <summary>
        ''' Declared without a size, so detail is Nothing on a new instance and must be allocated
        ''' before indexing.
        ''' </summary>
        Public detail() As boat_path_dev                  ' Detail data for each buoy.
    End Class
    ''' <summary>
    ''' Compared with the slalom path, it has driverCountry and driverRegion instead of
    ''' driverNameSource and has no round field.
    ''' </summary>
    Public Class boat_path_jump
        Public athleteId As String
        Public athleteName As String
        Public athleteCountry As String
        Public athleteRegion As String
        Public athleteEvent As String
        Public driverId As String
        Public driverName As String
        Public driverCountry As String
        Public driverRegion As String
        Public boatId As String
        Public boatManufacturer As String
        Public boatModel As String
        Public boatYear As String
        Public boatColor As String
        Public boatComment As String
        Public passNumber As Integer
        Public speed As String
        Public rope As String
        Public reride As String
        Public start As boat_path_summary_record
        Public st As boat_path_summary_record
        Public nt As boat_path_summary_record
        Public mt As boat_path_summary_record
        Public et As boat_path_summary_record
        Public ec As boat_path_summary_record
        ''' <summary>
        ''' Declared with upper bound 10, so it holds 11 slots (0 to 10), each Nothing until filled.
        ''' </summary>
        Public detail(10) As boat_path_summary_record_detail
    End Class
    Public Class jumpmeasurement_score
        Public athleteId As String
        Public athleteName As String
        Public athleteCountry As String
        Public athleteRegion As String
        Public athleteEvent As String
        Public passNumber As Integer
        Public score As score_jump
        Public Class score_jump
            Public distanceMetres As Double
            Public distanceFeet As Integer
            ''' <summary>
            ''' Keeps metres as given and derives feet with the 3.28084 feet-per-metre factor,
            ''' rounded to a whole number with midpoints to even. For example, 50.0 m gives 164.042,
            ''' stored as 164. Feet are fixed at construction and do not follow later changes to
            ''' distanceMetres.
            ''' </summary>
            Public Sub New(s As Double)
                Me.distanceMetres = s
                Me.distanceFeet = Math.Round(s * 3.28084, 0)
            End Sub
        End Class
    End Class
    Public Class start_list
        Public startlistName As String
        Public round As Integer
        Public eventName As String
        Public division As String
        Public group As String
        Public lake As String
        Public current_athlete_index As Integer
        Public current_athlete_name As String
        Public startlist_athletes() As start_list_line
        Public Class start_list_line
            Public athleteId As String
            Public athleteName As String
            Public athleteCountry As String
            Public athleteRegion As String
            Public position_starting As Integer
            Public position_seed As Integer
            Public position_current As Integer
            Public score_seed As String
            Public score_current As String
            ''' <summary>
            ''' Arguments map in order to athleteId, athleteName, athleteCountry, athleteRegion,
            ''' position_starting, position_seed, position_current, score_seed and score_current.
            ''' Swapping two of the three Integer positions or the two score strings still compiles.
            ''' </summary>
            Public Sub New(aid As String, an As String, ctry As String, region As String, ps As Integer, psd As Integer, pc As Integer, ss As String, sc As String)
                athleteId = aid
                athleteName = an
                athleteCountry = ctry
                athleteRegion = region
                position_starting = ps
                position_seed = psd
                position_current = pc
                score_seed = ss
                score_current = sc
            End Sub
        End Class
    End Class
    Public Class start_list_list
        Public message As List(Of start_list)
    End Class
    Public Class message_response
        Public athleteName As String
        Public messageType As String
        ''' <summary>
        ''' Typed as Object so any payload fits; readers must check or cast its runtime type before
        ''' use.
        ''' </summary>
        Public message As Object
    End Class
End Class
