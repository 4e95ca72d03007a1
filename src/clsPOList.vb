' Parses 638-character fixed-width purchase-order records into objects and collects them in a
' list. clsPOInfo's parsing constructor checks length, PO number and date in that order, records
' each problem in Warning and stops at the first one that invalidates the record, so later fields
' are read only from records that pass. clsPODetail reads a PO number and date from other columns
' of records of the same width. Both report IsValid only when nothing invalidated them, the date
' is after DateTime.MinValue and the PO number is positive.
Option Strict Off
Option Explicit On 
Public Class clsPODetail
    Public ReadOnly Property IsValid() As Boolean
        Get
            ' A default-constructed object has PODate equal to DateTime.MinValue and PONumber 0,
            ' so it stays invalid until both are set through the properties.
            If mInvalidated Then Return False
            If mPODate > System.DateTime.MinValue Then
                If mPONumber > 0 Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    Public Property PONumber() As Integer
        Get
            Return mPONumber
        End Get
        Set(ByVal Value As Integer)
            mPONumber = Value
        End Set
    End Property

    Public Property PODate() As Date
        Get
            Return mPODate
        End Get
        Set(ByVal Value As Date)
            mPODate = Value
        End Set
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Mid is 1-based, so the PO number comes from characters 4 to 8 and the date from characters 9
    ''' to 14. A record shorter than 638 characters is marked invalid but still parsed: Mid returns
    ''' a shorter or empty string past the end, and Val of an empty string gives 0.
    ''' </summary>
    Public Sub New(ByVal pSource As String)
        If Len(pSource) < 638 Then
            mInvalidated = True
        End If

        mPONumber = Val(Mid(pSource, 4, 5))
        Dim pdate As String = Mid(pSource, 9, 6)
        If Not IsValidBRDDate(pdate) Then
            mInvalidated = True
            Return
        End If

        mPODate = BRDDateToDate(pdate)

    End Sub
    Private mPODate As Date
    Private mPONumber As Integer
    Private mInvalidated As Boolean
End Class

Public Class clsPOInfo
    Public ReadOnly Property ID() As System.Guid
        Get
            Return mGuid
        End Get
    End Property

    Public Property Sent() As Boolean
        Get
            Return mSent
        End Get
        Set(ByVal Value As Boolean)
            mSent = Value
        End Set
    End Property

    Public Property Vendor() As String
        Get
            Return mVendor
        End Get
        Set(ByVal Value As String)
            mVendor = Value
        End Set
    End Property

    Public Property Dept() As String
        Get
            Return mDept
        End Get
        Set(ByVal Value As String)
            mDept = Value
        End Set
    End Property

    Public Function IsValid() As Boolean
        If mInvalidated Then Return False

        If mPODate > System.DateTime.MinValue Then
            If mPONumber > 0 Then
                If Not mInvalidated Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Columns read (1-based) are department 3-5, vendor 10-15, date 25-30, PO number 52-56 and
    ''' sent flag 361. For example, a 640-character record gets the warning "Unexpected Record
    ''' Length: 640" but is still parsed. A 600-character record is invalid, and none of its fields
    ''' are read.
    ''' </summary>
    Public Sub New(ByVal pSource As String)
        ' The GUID is assigned before any check, so even rejected records carry a distinct ID.
        mGuid = System.Guid.NewGuid
        Dim pdate As String, ponum As String
        Dim reclen As Integer

        reclen = Len(pSource)
        Select Case reclen
            Case 638
                'Everything is normal
            Case Is > 638
                mWarning = "Unexpected Record Length: " & Len(pSource) & vbCrLf
                Exit Select
            Case Is < 638
                mWarning = "Invalid Record Length: " & Len(pSource)
                mInvalidated = True
                Exit Sub
        End Select

        ponum = Trim(Mid(pSource, 52, 5))
        If Not IsNumeric(ponum) Then
            mWarning &= "Invalid PO Number: " & ponum & vbCrLf
            mInvalidated = True
            Exit Sub
        End If

        mPONumber = Val(ponum)

        pdate = Mid(pSource, 25, 6)
        If Not IsValidBRDDate(pdate) Then
            mWarning &= "Invalid PO Date: " & pdate & vbCrLf
            mInvalidated = True
            Exit Sub
        End If

        mPODate = BRDDateToDate(pdate)
        mVendor = Mid(pSource, 10, 6)
        mDept = Mid(pSource, 3, 3)
        ' Sent is true only when character 361 is an uppercase Y; a blank or any other character
        ' gives false.
        mSent = Mid(pSource, 361, 1) = "Y"
    End Sub

    Public Sub New()
        mGuid = System.Guid.NewGuid
    End Sub

    Public Property Flagged() As Boolean
        Get
            Return mFlagged
        End Get
        Set(ByVal Value As Boolean)
            mFlagged = Value
        End Set
    End Property

    Public Property Warning() As String
        Get
            Return mWarning
        End Get
        Set(ByVal Value As String)
            mWarning = Value
        End Set
    End Property

    Public Property RecordCount() As Integer
        Get
            Return mRecordCount
        End Get
        Set(ByVal Value As Integer)
            mRecordCount = Value
        End Set
    End Property

    Public Property PONumber() As Integer
        Get
            Return mPONumber
        End Get
        Set(ByVal Value As Integer)
            mPONumber = Value
        End Set
    End Property

    Public Property PODate() As Date
        Get
            Return mPODate
        End Get
        Set(ByVal Value As Date)
            mPODate = Value
        End Set
    End Property

    Private mPODate As Date
    Private mPONumber As Integer
    Private mRecordCount As Integer
    Private mFlagged As Boolean = False
    Private mWarning As String
    Private mInvalidated As Boolean
    Private mVendor As String
    Private mDept As String
    Private mSent As Boolean
    Private mGuid As System.Guid
End Class

Public Class clsPOList
    Inherits System.Collections.Generic.List(Of clsPOInfo)


End Class
