''' <summary>
''' Keeps named macros, each a list of command strings, in a dictionary that mirrors an INI file in
''' the user's application data folder, read and written through the Win32 private profile
''' functions. The MACROS section holds CNT and numbered keys naming each macro, and each macro has
''' its own section with CNT and numbered commands. LoadMacros clears the dictionary and rebuilds it
''' from the file through AddMacroToCollection. AddThisMacro, DeleteThisMacro and UpdateMacro change
''' the dictionary and then call SaveMacros, which rotates two backup files and rewrites the whole
''' file from memory. Because saving writes only what is in memory, LoadMacros must run before the
''' first edit, or the stored macros are replaced.
''' </summary>
Public Class CMacros
        ''' <summary>
        ''' Name of the index section listing all macro names; CNT is the count key used both there
        ''' and in each macro's section.
        ''' </summary>
        Private Const MACROS As String = "MACROS"
        Private Const MACRO_CNT As String = "CNT"
        Private Const MACRO_FILE_NAME As String = "MACROS.INI"
        Private Const MACRO_FILE_NAME_BAK As String = "MACROS_BAK.INI"
        Private Const MACRO_FILE_NAME_BAK2 As String = "MACROS_BAK2.INI"

        ''' <summary>
        ''' Keyed by macro name with the default String comparer, so lookups here are
        ''' case-sensitive.
        ''' </summary>
        Private MacroCollection As Dictionary(Of String, MacroStruct)

        ''' <summary>
        ''' Copies a key's value into lpReturnedString, cut to fit nSize characters including the
        ''' terminator, and returns the number of characters copied; a missing key yields lpDefault.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileStringA", SetLastError:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True)> _
        Public Shared Function GetPrivateProfileString(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpApplicationName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpKeyName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpFileName As String) As Integer
        End Function

        <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="WritePrivateProfileStringA", SetLastError:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True)> _
        Private Shared Function WritePrivateProfileString(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpApplicationName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpKeyName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpString As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpFileName As String) As Integer
        End Function

        ''' <summary>
        ''' Returns the key's value as an integer, or nDefault when the key or the file is missing.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileIntA", SetLastError:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True)> _
        Private Shared Function GetPrivateProfileInt(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpApplicationName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpKeyName As String, ByVal nDefault As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpFileName As String) As Integer
        End Function

        Public Sub New()
            MacroCollection = New Dictionary(Of String, MacroStruct)
        End Sub

        ''' <summary>
        ''' Builds a path under Application.UserAppDataPath; a name ending in a backslash is
        ''' appended without adding another one.
        ''' </summary>
        Private Function PrependPath(ByVal fname As String) As String
            If fname.EndsWith("\") Then
                PrependPath = Application.UserAppDataPath & fname
            Else
                PrependPath = Application.UserAppDataPath & "\" & fname
            End If
        End Function

        ''' <summary>
        ''' A missing section or a CNT of zero or less adds nothing. Commands are read from keys 1
        ''' to CNT, and empty or missing entries are skipped, so the stored list can be shorter than
        ''' CNT.
        ''' </summary>
        Public Sub AddMacroToCollection(ByVal newMacroName As String)

            Dim RetVal1 As Integer, RetVal2 As Integer
            Dim buf As System.Text.StringBuilder
            Dim macroItem As MacroStruct

            RetVal1 = GetPrivateProfileInt(newMacroName, MACRO_CNT, 0, PrependPath(MACRO_FILE_NAME))

            If RetVal1 > 0 Then
                macroItem = New MacroStruct
                macroItem.name = newMacroName
                For n As Integer = 1 To RetVal1
                    ' With nSize 500, command values longer than 499 characters come back
                    ' truncated.
                    buf = New System.Text.StringBuilder(500)
                    RetVal2 = GetPrivateProfileString(newMacroName, n.ToString, "", buf, buf.Capacity, PrependPath(MACRO_FILE_NAME))
                    If RetVal2 > 0 Then
                        macroItem.AddCommand(buf.ToString.Trim)
                    End If
                Next
                ' A name already in the dictionary makes Add throw ArgumentException, which
                ' LoadMacros does not catch.
                MacroCollection.Add(macroItem.name, macroItem)
            End If
        End Sub

        Public Sub LoadMacros()
            Dim RetVal1 As Integer, RetVal2 As Integer
            Dim buf As System.Text.StringBuilder

            ' A missing file or index section returns the default 0, leaving the collection empty
            ' after the Clear below.
            RetVal1 = GetPrivateProfileInt(MACROS, MACRO_CNT, 0, PrependPath(MACRO_FILE_NAME))

            MacroCollection.Clear()

            If RetVal1 > 0 Then
                For n As Integer = 1 To RetVal1
                    buf = New System.Text.StringBuilder(100)
                    RetVal2 = GetPrivateProfileString(MACROS, n.ToString, "", buf, buf.Capacity, PrependPath(MACRO_FILE_NAME))
                    ' Each listed name is loaded from its own section; a macro saved with no
                    ' commands has CNT 0 and so is not re-added.
                    AddMacroToCollection(buf.ToString.Trim)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Before writing, the files rotate one place. Example: with MACROS.INI, MACROS_BAK.INI and
        ''' MACROS_BAK2.INI present, the old BAK2 is deleted, the old BAK becomes BAK2, the old main
        ''' file becomes BAK, and a new main file is written.
        ''' </summary>
        Public Sub SaveMacros()


            Dim errorCaught As Boolean = False

            If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME_BAK2)) Then
                System.IO.File.Delete(PrependPath(MACRO_FILE_NAME_BAK2))
            End If

            If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME_BAK)) Then
                System.IO.File.Move(PrependPath(MACRO_FILE_NAME_BAK), PrependPath(MACRO_FILE_NAME_BAK2))
            End If

            If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME)) Then
                System.IO.File.Move(PrependPath(MACRO_FILE_NAME), PrependPath(MACRO_FILE_NAME_BAK))
            End If

            Try
                ' Set at the start and cleared only after every write, so the Finally block
                ' restores backups only when something in the Try threw.
                errorCaught = True

                If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME)) Then
                    System.IO.File.Delete(PrependPath(MACRO_FILE_NAME))
                End If

                Dim count As Integer = 0
                Dim RetVal As Integer

                ' The index count is written first, then names numbered from 1 in dictionary
                ' enumeration order, then one section per macro.
                RetVal = WritePrivateProfileString(MACROS, MACRO_CNT, MacroCollection.Count.ToString, PrependPath(MACRO_FILE_NAME))

                'Write MacroNames
                For Each key As KeyValuePair(Of String, MacroStruct) In MacroCollection
                    count += 1
                    RetVal = WritePrivateProfileString(MACROS, count.ToString, key.Key, PrependPath(MACRO_FILE_NAME))
                Next

                'Write Macros to CollectionFile
                For Each key As KeyValuePair(Of String, MacroStruct) In MacroCollection
                    ' A macro whose cmds array was never created is written with CNT 0.
                    Dim cmdCount As Integer = If(key.Value.cmds Is Nothing, 0, key.Value.cmds.Length)
                    RetVal = WritePrivateProfileString(key.Key, MACRO_CNT, cmdCount.ToString, PrependPath(MACRO_FILE_NAME))
                    For n As Integer = 1 To cmdCount
                        RetVal = WritePrivateProfileString(key.Key, n.ToString, key.Value.cmds(n - 1).ToString, PrependPath(MACRO_FILE_NAME))
                    Next
                Next
                ' Passing all-null arguments asks the profile API to flush its cached writes to
                ' disk.
                ' Mono cannot marshal Nothing as VBByRefStr (NullReferenceException); the stand-in writes at once.
                'RetVal = WritePrivateProfileString(Nothing, Nothing, Nothing, PrependPath(MACRO_FILE_NAME))

                errorCaught = False

            Catch ex As Exception
                ' The rethrow passes the exception on after the Finally block runs, so
                ' AddThisMacro, DeleteThisMacro and UpdateMacro catch it and return False.
                MessageBox.Show("File I/O error", "Update Macros", MessageBoxButtons.OK)
                Throw
            Finally
                ' Puts the previous file back as MACROS.INI and shifts the older backup back to
                ' the first backup slot, undoing the rotation done before the Try.
                If errorCaught Then 'recover last save
                    If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME_BAK)) Then
                        System.IO.File.Delete(PrependPath(MACRO_FILE_NAME))
                        System.IO.File.Move(PrependPath(MACRO_FILE_NAME_BAK), PrependPath(MACRO_FILE_NAME))
                    End If

                    If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME_BAK2)) Then
                        System.IO.File.Move(PrependPath(MACRO_FILE_NAME_BAK2), PrependPath(MACRO_FILE_NAME_BAK))
                    End If

                    If System.IO.File.Exists(PrependPath(MACRO_FILE_NAME_BAK2)) Then
                        System.IO.File.Delete(PrependPath(MACRO_FILE_NAME_BAK2))
                    End If
                End If
            End Try
        End Sub

        ''' <summary>
        ''' A value type: GetMacro hands out a copy, so editing it changes nothing stored until it
        ''' is passed to UpdateMacro.
        ''' </summary>
        Structure MacroStruct
            Dim name As String
            Dim cmds() As String

            ''' <summary>
            ''' Grows the array by one element per call. Example: with two commands, ReDim Preserve
            ''' cmds(2) gives three elements, and the new command goes in index 2.
            ''' </summary>
            Public Sub AddCommand(ByVal strCmd As String)
                If IsNothing(cmds) Then
                    ReDim cmds(0)
                Else
                    ReDim Preserve cmds(cmds.Length)
                End If
                cmds(cmds.GetUpperBound(0)) = strCmd
            End Sub

        End Structure

        ''' <summary>
        ''' Returns names in dictionary enumeration order, an empty array when there are none, and
        ''' Nothing if enumeration throws.
        ''' </summary>
        Public Function MarcoNames() As String()
            Try
                If MacroCollection.Count > 0 Then
                    Dim n As Integer = 0
                    Dim retVal(MacroCollection.Count - 1) As String
                    For Each key As KeyValuePair(Of String, MacroStruct) In MacroCollection
                        retVal(n) = key.Key
                        n += 1
                    Next
                    Return retVal
                Else
                    Dim retVal(-1) As String
                    Return retVal
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Case-sensitive, unlike the duplicate check in AddThisMacro.
        ''' </summary>
        Public Function MacroExists(ByVal strName As String) As Boolean
            If MacroCollection.ContainsKey(strName) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' For a missing name, Nothing converts to a default MacroStruct whose name and cmds are
        ''' both Nothing.
        ''' </summary>
        Public Function GetMacro(ByVal strName As String) As MacroStruct
            If MacroCollection.ContainsKey(strName) Then
                Try
                    Return MacroCollection.Item(strName)
                Catch ex As Exception
                    Return Nothing
                End Try
            Else
                Return Nothing
            End If
        End Function 'GetMacro

        ''' <summary>
        ''' A duplicate name, in any letter case as INI section names ignore case, returns False
        ''' without saving. Otherwise the file is rewritten right away.
        ''' </summary>
        Public Function AddThisMacro(ByVal newMacro As MacroStruct) As Boolean
            If MacroCollection.Keys.Any(Function(k) String.Equals(k, newMacro.name, StringComparison.OrdinalIgnoreCase)) Then
                Return False
            Else
                Try
                    ' The entry is added before saving, so if SaveMacros throws, the macro stays
                    ' in memory while the result is False and the file is restored from backup.
                    MacroCollection.Add(newMacro.name, newMacro)
                    SaveMacros()
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End If
        End Function 'AddThisMacro

        Public Function DeleteThisMacro(ByVal strName As String) As Boolean
            If MacroCollection.ContainsKey(strName) Then
                Try
                    ' As with adding, a failed save leaves the macro removed from memory while the
                    ' result is False.
                    MacroCollection.Remove(strName)
                    SaveMacros()
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return False
            End If
        End Function 'DeleteThisMacro

        Public Function UpdateMacro(ByVal macroToUpdate As MacroStruct) As Boolean
            If MacroExists(macroToUpdate.name) Then
                Try
                    ' Remove then Add replaces the stored copy under the same key; the existence
                    ' check above is case-sensitive, so a name differing only in case returns
                    ' False.
                    MacroCollection.Remove(macroToUpdate.name)
                    MacroCollection.Add(macroToUpdate.name, macroToUpdate)
                    SaveMacros()
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return False
            End If
        End Function 'UpdateMacro

    End Class 'CMacros
