Option Explicit On
Option Strict On
Imports System.Windows.Forms

Namespace ManufacturingCore
Module General
#Region "Module Level Fields"
    Private _SyncManager As SyncManager
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Gets or sets the sync manager object
    ''' </summary>
    ''' <remarks>Provides instance-unique object when needed</remarks>
    Public Property SyncManager_() As SyncManager
        Get
            Return _SyncManager
        End Get
        Set(ByVal value As SyncManager)
            _SyncManager = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Returns a specific colour based on a preset numeric ID tag
    ''' </summary>
    ''' <param name="ColourTag">The tag to check</param>
    ''' <returns>The colour matching the tag</returns>
    ''' <remarks>This is used as a store of custom colours in the db; the raw value passed in can be used to easily store the colour in the database</remarks>
    Public Function GetColourFromTag(ByVal ColourTag As Byte) As Color
        ' Tags 0 and anything above 6 give Color.Empty. The byte is what gets stored, so existing
        ' numbers must keep their colours and a new colour needs a new tag.
        Select Case ColourTag
            Case 0
                Return Color.Empty
            Case 1
                Return Color.Red
            Case 2
                Return Color.Green
            Case 3
                Return Color.Blue
            Case 4
                Return Color.Orange
            Case 5
                Return Color.Gray
            Case 6
                Return Color.Purple
        End Select
        Return Color.Empty
    End Function

    ''' <summary>
    ''' Calculates and returns the optimum get value under the current numeric parameter settings
    ''' </summary>
    ''' <param name="Get">The proposed get value</param>
    ''' <param name="MOQ">The minimum order quantity</param>
    ''' <param name="MOQAppliesIncrementally">True if ordering more than the MOQ increases the get value, or False if it must be exactly the MOQ</param>
    ''' <returns>The optimum Get value under the above parameters</returns>
    Public Function CalculateMOQGet(ByVal [Get] As Single, ByVal MOQ As Single, ByVal MOQAppliesIncrementally As Boolean) As Single
        Dim g As Single = [Get]
        ' Zero or negative quantities pass through unchanged, so they are never raised to the MOQ.
        If g <= 0 Then
            Return g ' 0 or less, don't care about MOQ
        ElseIf g < MOQ Then
            Return MOQ ' Below MOQ = MOQ
        ElseIf g > MOQ And MOQ > 0 Then
            If MOQAppliesIncrementally Then ' Above MOQ, under certain conditions I need to match MOQ * X ( get = moq * 2, * 3 etc.)
                ' Rounds up to the next whole multiple, e.g. get 25 with MOQ 10 gives Ceiling(2.5)
                ' = 3, so 30.
                g = CSng(Math.Ceiling(g / MOQ)) * MOQ
            End If
        End If
        Return g
    End Function
End Module
End Namespace
