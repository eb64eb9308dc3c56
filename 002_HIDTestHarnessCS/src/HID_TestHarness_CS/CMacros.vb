' Keeps named macros, each an ordered list of command strings, in a case-insensitive dictionary
' that mirrors MACROS.INI in the user's application data folder. LoadMacros reads the CNT entry
' and the numbered entries 1..CNT of the [MACROS] section as macro names. AddMacroToCollection
' then reads each name's own section the same way. Adding, deleting and updating change the
' dictionary and then call SaveMacros, which rotates the file into two backup copies, rewrites it
' whole from the dictionary and restores the backups if writing fails. Loading comes first, since
' a save writes only what the dictionary holds.
Namespace HID_TestHarness_CS
Public Class CMacros
    Private Const MACROS = "MACROS"
    Private Const MACRO_CNT = "CNT"
    Private Const MACRO_FILE_NAME = "MACROS.INI"
    Private Const MACRO_FILE_NAME_BAK = "MACROS_BAK.INI"
    Private Const MACRO_FILE_NAME_BAK2 = "MACROS_BAK2.INI"
    Public Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private Declare Function GetPrivateProfileInt Lib "kernel32.dll" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' SaveMacros numbers the macros in this dictionary's enumeration order, so those numbers are
    ''' what LoadMacros reads back as the list of names.
    ''' </summary>
    Private MacroCollection As New Dictionary(Of String, MacroStruct)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' One macro: its name, which is also its INI section and dictionary key, and its commands in
    ''' run order, with cmds left Nothing until the first AddCommand.
    ''' </summary>
    Public Class MacroStruct
        Public name As String
        Public cmds() As String
        ''' <summary>
        ''' Grows the array by one element per call and stores the command last, e.g. a third call
        ''' resizes from 2 to 3 elements and writes index 2.
        ''' </summary>
        Public Sub AddCommand(ByVal strCmd As String)
            If cmds Is Nothing Then
                ReDim cmds(0)
            Else
                ReDim Preserve cmds(cmds.Length) 'make room for an additional command
            End If
            cmds(cmds.GetUpperBound(0)) = strCmd 'add the new last command
        End Sub
    End Class
    ''' <summary>
    ''' Joins the name to Application.UserAppDataPath, adding a backslash between them unless fname
    ''' itself ends with one, e.g. "MACROS.INI" becomes UserAppDataPath\MACROS.INI.
    ''' </summary>
    Private Function PrependPath(ByVal fname As String) As String
        If (fname.EndsWith("\")) Then
            Return Application.UserAppDataPath + fname
        Else
            Return Application.UserAppDataPath + "\" + fname
        End If
    End Function
    ''' <summary>
    ''' Reads one macro from the section named after it: CNT gives the command count and keys 1..CNT
    ''' the commands, each trimmed and read into a 500-character buffer. A missing section or a
    ''' count of 0 adds nothing. A name already in the dictionary makes Add throw ArgumentException.
    ''' </summary>
    Public Sub AddMacroToCollection(ByVal newMacroName As String)
        Dim macroCount As Integer = Convert.ToInt32(GetPrivateProfileInt(newMacroName, MACRO_CNT, 0, PrependPath(MACRO_FILE_NAME)))
        If (macroCount > 0) Then
            Dim bVal As Integer = 0
            Dim newMacro As New MacroStruct
            Dim nStr As System.Text.StringBuilder = Nothing
            newMacro.name = newMacroName
            For i = 1 To macroCount '1-based
                nStr = New System.Text.StringBuilder(500)
                ' GetPrivateProfileString returns the number of characters copied, so 0 means the
                ' key is missing or empty and that command is skipped, leaving the list shorter
                ' than CNT.
                bVal = Convert.ToInt32(GetPrivateProfileString(newMacroName, i.ToString(), "", nStr, nStr.Capacity, PrependPath(MACRO_FILE_NAME)))
                If (bVal > 0) Then
                    newMacro.AddCommand(nStr.ToString.Trim) 'Add the macro commands
                End If
            Next
            MacroCollection.Add(newMacro.name, newMacro) 'finally add to the new macro
        End If
    End Sub
    ''' <summary>
    ''' Replaces the dictionary with the file's contents, reading CNT names from [MACROS], 1-based,
    ''' each into a 100-character buffer. A missing file or a CNT of 0 leaves the dictionary empty.
    ''' </summary>
    Public Sub LoadMacros()
        Dim ival As Integer = 0

        ival = Convert.ToInt32(GetPrivateProfileInt(MACROS, "CNT", 0, PrependPath(MACRO_FILE_NAME)))
        MacroCollection.Clear()

        If ival <= 0 Then
        Else
            Dim bVal As Integer
            Dim nStr As System.Text.StringBuilder = Nothing
            For i = 1 To ival '1-based
                nStr = New System.Text.StringBuilder(100)
                bVal = Convert.ToInt32(GetPrivateProfileString(MACROS, i.ToString(), "", nStr, nStr.Capacity, PrependPath(MACRO_FILE_NAME)))
                AddMacroToCollection(nStr.ToString.Trim)
            Next

        End If
    End Sub
    ''' <summary>
    ''' Rotates MACROS.INI to MACROS_BAK.INI and the old backup to MACROS_BAK2.INI, then writes the
    ''' dictionary into a fresh file. The order matters: BAK2 is deleted before BAK moves onto it,
    ''' and BAK is moved before the current file takes its name, because File.Move fails when the
    ''' target exists.
    ''' </summary>
    Public Sub SaveMacros()
        'try to save backup copies on errors, users deleting section in the macro definition files, or other unexpected ways the macro.ini file could become corrupted.
        Dim reboot As Boolean = False

        If Not (System.IO.File.Exists(PrependPath(MACRO_FILE_NAME_BAK2))) Then
        Else
            System.IO.File.Delete(PrependPath(MACRO_FILE_NAME_BAK2))
        End If
        If Not (System.IO.File.Exists(PrependPath(MACRO_FILE_NAME_BAK))) Then
        Else
            System.IO.File.Move(PrependPath(MACRO_FILE_NAME_BAK), PrependPath(MACRO_FILE_NAME_BAK2))
        End If
        If Not (System.IO.File.Exists(PrependPath(MACRO_FILE_NAME))) Then
        Else
            System.IO.File.Move(PrependPath(MACRO_FILE_NAME), PrependPath(MACRO_FILE_NAME_BAK))
        End If
        Try
            reboot = True 'force reboot on errors
            If Not (System.IO.File.Exists(PrependPath(MACRO_FILE_NAME))) Then
            Else
                System.IO.File.Delete(PrependPath(MACRO_FILE_NAME))
            End If

            'ini file must begin with global header "[MACROS]"
            Dim midx As Integer = 0
            Dim nR As Integer
            ' The layout written is [MACROS] with CNT=n and 1..n=name, then one section per macro
            ' with CNT and 1..CNT=command, matching what LoadMacros and AddMacroToCollection read.
            nR = Convert.ToInt32(WritePrivateProfileString(MACROS, MACRO_CNT, MacroCollection.Count.ToString, PrependPath(MACRO_FILE_NAME)))

            For Each Macro As KeyValuePair(Of String, MacroStruct) In MacroCollection
                midx += 1
                nR = Convert.ToInt32(WritePrivateProfileString(MACROS, midx.ToString(), System.Convert.ToString(Macro.Key), PrependPath(MACRO_FILE_NAME)))
            Next

            'save each macro's commands in a section matching the macro name 
            For Each Macro As KeyValuePair(Of String, MacroStruct) In MacroCollection
                ' A macro whose cmds is Nothing is written with a count of 0.
                nR = Convert.ToInt32(WritePrivateProfileString(System.Convert.ToString(Macro.Key), MACRO_CNT, If(Macro.Value.cmds Is Nothing, 0, Macro.Value.cmds.Length).ToString, PrependPath(MACRO_FILE_NAME)))
                For cidx = 1 To If(Macro.Value.cmds Is Nothing, 0, Macro.Value.cmds.Length)
                    nR = Convert.ToInt32(WritePrivateProfileString(System.Convert.ToString(Macro.Key), cidx.ToString(), Macro.Value.cmds(cidx - 1).ToString, PrependPath(MACRO_FILE_NAME)))
                Next
            Next
            ' Passing Nothing for every argument makes Windows flush its cached profile writes to
            ' the file.
            nR = Convert.ToInt32(WritePrivateProfileString(Nothing, Nothing, Nothing, Nothing))
            ' Cleared only after every write, so any exception leaves it True for the restore
            ' below.
            reboot = False
        Catch
            MessageBox.Show("File I/O error", "Update Macros", MessageBoxButtons.OK)
            Throw
        Finally
            ' On failure the Catch shows the message and rethrows, and this block still runs
            ' first: the partial file is replaced by BAK, then BAK2 moves back to BAK.
            If Not (reboot) Then
            Else
                If Not (System.IO.File.Exists(PrependPath(MACRO_FILE_NAME_BAK))) Then
                Else
                    If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME)) Then
                        System.IO.File.Delete(PrependPath(MACRO_FILE_NAME))
                    End If
                    System.IO.File.Move(PrependPath(MACRO_FILE_NAME_BAK), PrependPath(MACRO_FILE_NAME))
                End If
                If Not (System.IO.File.Exists(PrependPath(MACRO_FILE_NAME_BAK2))) Then
                Else
                    System.IO.File.Move(PrependPath(MACRO_FILE_NAME_BAK2), PrependPath(MACRO_FILE_NAME_BAK))
                End If
                If Not (System.IO.File.Exists(PrependPath(MACRO_FILE_NAME_BAK2))) Then
                Else
                    System.IO.File.Delete(PrependPath(MACRO_FILE_NAME_BAK2))
                End If
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns the names in enumeration order, an empty array from ReDim ary(-1) when there are
    ''' none, or Nothing if copying fails.
    ''' </summary>
    Public Function MarcoNames() As String()
        Dim ary As String() = Nothing
        Dim idx As Integer = 0
        Try
            If (MacroCollection.Count <= 0) Then
                ReDim ary(-1)
            Else
                ReDim ary(0 To MacroCollection.Count - 1)
                For Each Macro As KeyValuePair(Of String, MacroStruct) In MacroCollection
                    ary(idx) = System.Convert.ToString(Macro.Key)
                    idx += 1
                Next
            End If
            Return ary
        Catch
            Return Nothing
        End Try
    End Function
    Public Function MacroExists(ByVal strName As String) As Boolean
        If (MacroCollection.ContainsKey(strName)) Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' MacroStruct is a class, so the stored object itself is returned; changing it alters the
    ''' dictionary entry without saving the file.
    ''' </summary>
    Public Function GetMacro(ByVal strName As String) As MacroStruct
        If (MacroCollection.ContainsKey(strName)) Then
            Try
                Return MacroCollection.Item(strName)
            Catch
                Return Nothing
            End Try
        Else
            Return Nothing
        End If
    End Function
    Public Function AddThisMacro(ByVal newMacro As MacroStruct) As Boolean
        ' Keys ignore case here, as INI section names do, so names that differ only in case count
        ' as the same macro.
        If (MacroCollection.ContainsKey(newMacro.name)) Then 'macro with that name alread exists
            Return False
        Else
            Try
                ' If SaveMacros throws, the macro stays in the dictionary although False is
                ' returned.
                MacroCollection.Add(newMacro.name, newMacro)
                SaveMacros()
                Return True
            Catch
                Return False
            End Try
        End If
    End Function
    Public Function DeleteThisMacro(ByVal strName As String) As Boolean
        If (MacroCollection.ContainsKey(strName)) Then
            Try
                ' As with adding, the removal stands in the dictionary even when saving throws and
                ' False is returned.
                MacroCollection.Remove(strName)
                SaveMacros()
                Return True
            Catch
                Return False
            End Try
        Else
            Return False 'not in collection, so can not delete it - it is already gone
        End If
    End Function
    Public Function UpdateMacro(ByVal macroToUpdate As MacroStruct) As Boolean

        ' The entry is replaced in the collection and the file is saved once.
        If (MacroExists(macroToUpdate.name)) Then
            Try
                MacroCollection.Remove(macroToUpdate.name)
                ' The key is re-added with the casing of the given name, so later saves write that
                ' casing as the section name.
                MacroCollection.Add(macroToUpdate.name, macroToUpdate)
                SaveMacros()
                Return True
            Catch
                Return False
            End Try
        Else
            Return False
        End If
    End Function

End Class
End Namespace
