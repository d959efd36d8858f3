Imports System.Collections.Specialized

Public Class StringList
    Inherits NameValueCollection

    ''' <summary>
    ''' Parses text like "a=1||b=x=y" with delimiter "||" into a=1 and b=x=y; only the first "=" in
    ''' a segment splits. Every segment needs an "=", otherwise Substring throws, so an empty sVal
    ''' throws too. A repeated key keeps its last value.
    ''' </summary>
    Public Sub LoadFromStringAdd(ByVal sVal As String, ByVal delimiter As String)
        'add valued to current list
        Dim sl1, sl2, sl0 As String
        Dim I, stpos, lgth, ldelimiter As Integer

        'add a trailing delimiter
        ldelimiter = delimiter.Length
        sl0 = sVal + delimiter

        'split the string into a string list
        'form is emn=Fred|cat|dog
        While sl0.Length > 0
            lgth = sl0.IndexOf(delimiter)
            sl1 = sl0.Substring(0, lgth)

            sl1 = Replace(sl1, vbCrLf, "")
            stpos = sl1.IndexOf("=")
            sl2 = sl1.Substring(0, stpos)
            I = stpos + 1
            sl1 = sl1.Substring(I) 'we have = so put it underone
            Me.Remove(sl2) 'ver 4 remove any previously duplicated key
            Me.Add(sl2, sl1)
            sl0 = sl0.Substring(lgth + ldelimiter)
        End While
    End Sub

    Public Sub LoadFromString(ByVal sVal As String, ByVal delimiter As String)
        'Split a terminated string into a string list
        'ver 2 includes a delimiter
        Me.Clear()
        LoadFromStringAdd(sVal, delimiter)

    End Sub

    ''' <summary>
    ''' Removing the key first moves a re-set key to the end of the order that GetKey and ToString
    ''' follow.
    ''' </summary>
    Public Overrides Sub [Set](ByVal name As String, ByVal value As String)
        'ver 4 disable overwriting value on same key
        Me.Remove(name)
        MyBase.Set(name, value)
    End Sub

    ''' <summary>
    ''' Joins pairs with a single "|", not the "||" that LoadFromString is usually given.
    ''' </summary>
    Public Overrides Function ToString() As String
        'convert the string list to a string
        Dim s As String = ""
        Dim I As Integer

        For I = 0 To Me.Count - 1
            s = s + Me.GetKey(I) + "=" + Me(I)
            If I < Me.Count - 1 Then
                s = s + "|"
            End If
        Next
        Return s
    End Function

    ''' <summary>
    ''' If s is already in the list, Add merges the old value after the new one, so Me(s) returns
    ''' "v,old".
    ''' </summary>
    Public Sub AddAtFront(ByVal s As String, ByVal v As String)
        'add an element to the start of the list
        Dim sl As StringList = New StringList
        sl.Add(Me)
        Me.Clear()
        Me.Set(s, v)
        Me.Add(sl)
        sl = Nothing
    End Sub


End Class

Public Class StringListCollection
    Inherits CollectionBase


    Default Public ReadOnly Property Item(ByVal index As Integer) As StringList
        Get
            Return CType(List(index), StringList)
        End Get
    End Property

    ''' <summary>
    ''' Stores a copy, so later changes to aSlData do not reach the stored list.
    ''' </summary>
    Public Function Add(ByVal aSlData As StringList) As Integer
        'add a stringlist to the collection
        Dim sl As StringList = New StringList
        sl.Add(aSlData)
        Return List.Add(sl)
    End Function

    Public Sub Remove(ByVal index As Integer)
        ' Check to see if there is an item to remove. 
        If index > Count - 1 Or index < 0 Then
            System.Windows.Forms.MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

End Class
