' Holds one trait definition for a factor type: its caption, role, XML name, allowed values,
' exclusions, reliances and a derived default value. Ingest_FromCachedGetList fills it from the
' first row of a PFSCachedGetList, matching column headers regardless of case, and then recomputes
' the default from the allowed values.
Option Strict On
Option Explicit On

Imports System.ComponentModel


Public Structure StackingEventFactorTrait

#Region "Define Class Variables / Constants"

    Public ParentID As Integer
    Public Avail As Integer
    Public ID As Integer
    Public Caption As String
    Public Description As String
    Public Role As StackingEventFactorTypeRole
    Public Name As String
    Public Value() As String
    Public Func As Boolean
    Public Excl() As String
    Public Rely() As String
    Public DefaultValue As String

#End Region


    Public Sub New(ByVal id As Integer, Optional parentId As Integer = -1)

        ' A new structure starts with every field cleared; the arrays are then set to empty, not
        ' Nothing, so SetupDefault can count them safely.
        Me.ParentID = parentId
        Me.Avail = 0
        Me.ID = id
        Me.Caption = "UnassignedName"
        Me.Description = ""
        Me.Role = StackingEventFactorTypeRole.B
        Me.Name = ""
        Me.Value = {}
        Me.Func = False
        Me.Excl = {}
        Me.Rely = {}

        ' The Value array is still empty at this point, so DefaultValue starts as an empty string.
        Call Me.SetupDefault()

    End Sub

    Public Shared Function Ingest_FromCachedGetList(ByVal source As PFSCachedGetList, Optional parentId As Integer = -1) As StackingEventFactorTrait

        ' With no rows, the result keeps the constructor's defaults, including ID -1.
        Dim myResult = New StackingEventFactorTrait(-1, parentId)
        Dim sekRow As System.Data.DataRow
        Dim itemIndex As Integer
        Dim itemHeaders As List(Of String)
        Dim itemValue, itemHeader As String

        If (source.RowCount > 0) Then
            itemHeaders = source.GetHeaders

            sekRow = source.GetDataRows(0)

            For Each itemHeader In itemHeaders
                ' IndexOf returns the first match, so a repeated header reads the first such
                ' column's value each time.
                itemIndex = itemHeaders.IndexOf(itemHeader)
                itemValue = sekRow.Item(itemIndex).ToString


                Select Case itemHeader.ToLower

                    Case "Avail".ToLower
                        ' Integer.Parse here and Boolean.Parse below throw on malformed cells.
                        myResult.Avail = Integer.Parse(itemValue)

                    Case "ID".ToLower
                        myResult.ID = Integer.Parse(itemValue)

                    ' Both Name and Caption land in Caption. The structure's own Name field is
                    ' filled from XMLName instead.
                    Case "Name".ToLower, "Caption".ToLower
                        myResult.Caption = itemValue

                    Case "Description".ToLower
                        myResult.Description = itemValue

                    Case "Type".ToLower, "Role".ToLower
                        ' Role letters match regardless of case. Any other value leaves the
                        ' constructor's B.
                        Select Case itemValue.ToLower

                            Case "Q".ToLower
                                myResult.Role = StackingEventFactorTypeRole.Q

                            Case "A".ToLower
                                myResult.Role = StackingEventFactorTypeRole.A

                            Case "B".ToLower
                                myResult.Role = StackingEventFactorTypeRole.B

                        End Select


                    Case "XMLName".ToLower
                        myResult.Name = itemValue

                    Case "Value".ToLower
                        ' Splits on commas and drops empty entries without trimming, e.g.
                        ' "On,,Off, Auto" gives "On", "Off" and " Auto".
                        myResult.Value = itemValue.Split(",".ToCharArray, StringSplitOptions.RemoveEmptyEntries)

                    Case "Func".ToLower
                        myResult.Func = Boolean.Parse(itemValue)

                    Case "Excl".ToLower
                        myResult.Excl = itemValue.Split(",".ToCharArray, StringSplitOptions.RemoveEmptyEntries)

                    Case "Rely".ToLower
                        myResult.Rely = itemValue.Split(",".ToCharArray, StringSplitOptions.RemoveEmptyEntries)


                End Select


            Next

            myResult.SetupDefault()

        End If

        Return myResult

    End Function

#Region "Internal Support Routines"

    Private Sub SetupDefault()
        Me.DefaultValue = ""
        ' Only a first allowed value of "No Change", in any case, gives a default, which is always
        ' spelled "No Change". Otherwise the default stays empty.
        If (Me.Value.Count > 0) AndAlso (Me.Value.First.ToLower = "No Change".ToLower) Then
            Me.DefaultValue = "No Change"
        End If
    End Sub

#End Region

End Structure
