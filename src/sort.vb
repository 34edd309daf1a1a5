''' <summary>
''' Holds SNP records (a name, a position and three scores) and comparers that order them by
''' position or by name. PlaceSort and NameSort compare two SNP objects, while NameSearch compares
''' an SNP with a plain string, which suits a binary search over a list already sorted with
''' NameSort. An SNP is built from its name and position, then SetScore fills its scores from one
''' fixed-width text line. The text and HTML properties then render a header and data rows in the
''' same column order.
''' </summary>
Public Class PlaceSort
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' Nulls sort after any SNP. When both are Nothing, the x check comes first, so the result
        ' is 1.
        If x Is Nothing Then Return 1
        If y Is Nothing Then Return -1
        Dim S1 As SNP = CType(x, SNP)
        Dim S2 As SNP = CType(y, SNP)

        ' Positions are scaled by 100 and rounded before subtracting, so places closer than about
        ' 0.005 compare equal. For example, 1.234 and 1.236 become 123 and 124, giving -1.
        Return CInt(S1.Place * 100) - CInt(S2.Place * 100)
    End Function
End Class

Public Class NameSort
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        If x Is Nothing Then Return 1
        If y Is Nothing Then Return -1

        Dim S1 As SNP = CType(x, SNP)
        Dim S2 As SNP = CType(y, SNP)

        ' Name comparison ignores case under the current culture, matching the NameSearch rule so
        ' searches agree with this sort order.
        Dim C As New CaseInsensitiveComparer

        Return C.Compare(S1.RSName, S2.RSName)
    End Function
End Class

Public Class NameSearch
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        If x Is Nothing Then Return 1
        If y Is Nothing Then Return -1

        Dim S1 As SNP = CType(x, SNP)
        ' The search key must be the second argument and a String, or CType throws.
        Dim S2 As String = CType(y, String)

        Dim C As New CaseInsensitiveComparer

        Return C.Compare(S1.RSName, S2)
    End Function
End Class

Public Class SNP
    Enum Units
        LOD
        Alpha
        hLOD
    End Enum

    Dim myRSName As String
    Dim myPlace As Single
    Dim myLOD As Single
    Dim myHLOD As Single
    Dim myAlpha As Single
    Sub New(ByVal RSName As String, ByVal Place As Single)
        myRSName = RSName
        myPlace = Place
    End Sub
    ReadOnly Property RSName() As String
        Get
            Return myRSName
        End Get
    End Property
    ReadOnly Property Place() As Single
        Get
            Return myPlace
        End Get
    End Property


    Sub SetScore(ByVal Data As String)
        ' Scores are taken from fixed columns: 15–25 for LOD, 26–36 for Alpha and 37–47 for HLOD.
        ' A line shorter than 48 characters throws, and each field is parsed under the current
        ' culture.
        myLOD = CType(Data.Substring(15, 11), Single)
        myAlpha = CType(Data.Substring(26, 11), Single)
        myHLOD = CType(Data.Substring(37, 11), Single)
    End Sub
    Function TheScore(ByVal Format As Units) As Single
        Select Case Format
            Case Units.Alpha
                Return myAlpha
            Case Units.hLOD
                Return myHLOD
            Case Units.LOD
                Return myLOD
            ' An integer cast to Units that matches no member yields 0.
            Case Else
                Return 0
        End Select
    End Function
    ReadOnly Property LOD() As Single
        Get
            Return myLOD
        End Get
    End Property
    ReadOnly Property HLOD() As Single
        Get
            Return myHLOD
        End Get
    End Property
    ReadOnly Property Alpha() As Single
        Get
            Return myAlpha
        End Get
    End Property

    ReadOnly Property WriteTextLine() As String
        Get
            ' The "n" format adds group separators and the culture's default decimals, usually
            ' two.
            Dim Cache As String = myRSName + ControlChars.Tab + Place.ToString("n") + ControlChars.Tab


            Cache &= myLOD.ToString("n") + ControlChars.Tab
            Cache &= myHLOD.ToString("n") + ControlChars.Tab
            Cache &= myAlpha.ToString("n")

            Return Cache
        End Get
    End Property
    ''' <summary>
    ''' Shared, so a header can be written before any SNP exists. Its columns match WriteTextLine.
    ''' </summary>
    Shared ReadOnly Property WriteTitleLine() As String
        Get
            Dim Cache As String = "Name" + ControlChars.Tab + "Position" + ControlChars.Tab

            Cache += "LOD" + ControlChars.Tab
            Cache += "HLOD" + ControlChars.Tab
            Cache += "Alpha"

            Return Cache
        End Get
    End Property
    ''' <summary>
    ''' Its column order matches WriteHTMLLine.
    ''' </summary>
    ReadOnly Property WriteHTMLTitle() As String
        Get
            Dim Cache As String = "<tr align='center'><td>SNP ID</td>" & _
                                "<td>Position</td>" & _
                                "<td>LOD score</td>" & _
                                "<td>HLOD score</td>" & _
                                "<td>Alpha score</td></tr>"
            Return Cache
        End Get
    End Property
    ReadOnly Property WriteHTMLLine() As String
        Get
            Dim Cache As String = "<tr align='center'><td> " & myRSName & _
                    " </td><td>" & Place.ToString("n") & _
                    "</td><td>" & myLOD.ToString("n") & _
                    "</td><td>" & myHLOD.ToString("n") & _
                    "</td><td>" & myAlpha.ToString("n") & _
                    "</td></tr>"

            Return Cache
        End Get
    End Property


End Class
