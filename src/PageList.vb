' Keeps page records, each an ID with two titles, in an array with a separate count that is the
' next free index. Records are added ready-made or read from the first tab-separated line of a
' file, and each add grows the array by one. Errors inside these methods are caught and dropped,
' so callers get no signal of failure.
Option Explicit On

Imports System.IO
Imports System.Text
Public Class PageList
    Structure PageItem
        Dim PageID As String
        Dim JA_TITLE As String
        Dim EN_TITLE As String
    End Structure

    Structure PageItemList
        Dim PageItems() As PageItem
        ''' <summary>
        ''' Number of filled slots, which is also the index where the next record goes.
        ''' </summary>
        Dim length As Long
    End Structure

    Public wPageList As PageItemList
    Public wPageItem As PageItem

    Sub New()
        wPageList.length = 0
    End Sub

    Property PageCollection As PageItemList
        Get
            Return wPageList
        End Get
        Set(value As PageItemList)
            wPageList = value
        End Set
    End Property

    Public Function Clear() As Integer
        Try
            ' Assigning Nothing to a structure resets it, leaving PageItems as Nothing and length
            ' as 0.
            wPageList = Nothing
            Return 0
        Catch ex As Exception
            Return Err.Number
        End Try
    End Function

    ''' <summary>
    ''' The untyped parameter hides the public field of the same name, so the argument is what gets
    ''' stored.
    ''' </summary>
    Public Sub AddPageItem(wPageItem)
        Try
            ReDim Preserve wPageList.PageItems(wPageList.length)
            wPageList.PageItems(wPageList.length) = wPageItem
            wPageList.length += 1
        Catch ex As Exception

        End Try
    End Sub

    Public Sub AddGetPageItem(wFI As FileInfo)
        Try
            If wFI.Exists Then
                Using wSR As StreamReader = New StreamReader(wFI.FullName, Encoding.Default)
                    Dim line As String = wSR.ReadLine()
                    ' VB compares Nothing as an empty string, so an empty file and an empty first
                    ' line both leave without adding anything.
                    If line <> Nothing Then
                        If line <> "" Then
                            ' *** check line string
                            Dim Fields() As String = line.Split(vbTab)
                            ' With fewer than three tab fields, a read below throws after the
                            ' array has grown. Length is unchanged, so the next add reuses that
                            ' slot.
                            ReDim Preserve wPageList.PageItems(wPageList.length)
                            wPageList.PageItems(wPageList.length).PageID = Fields(0)
                            wPageList.PageItems(wPageList.length).JA_TITLE = Fields(1)
                            wPageList.PageItems(wPageList.length).EN_TITLE = Fields(2)
                            wPageList.length += 1
                            line = wSR.ReadLine()
                        Else
                            Return
                        End If
                    Else
                        ' line = nothing to return
                        Return ' nothing
                    End If
                End Using
            Else
                Return
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
