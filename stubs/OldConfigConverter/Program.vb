' Stand-in for OldConfigConverter.exe, the converter of settings files from old actCapture
' versions, which is not to be had. mdlCommModule.DecryptXml runs it from the program's folder
' as: OldConfigConverter.exe "<settings>" "<settings>.out"
' This stand-in converts nothing: it only accepts a settings file that is already plain,
' unencrypted DataSet XML, writes that DataSet with WriteXml to the output path and exits 0.
' Anything else (wrong argument count, unreadable or non-XML input, no tables) exits 1 and
' writes nothing.

Imports System.Data

Module Program

    Function Main(ByVal args As String()) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: OldConfigConverter.exe <input settings> <output DataSet XML>")
            Return 1
        End If

        Dim ds As New DataSet
        Try
            ds.ReadXml(args(0))
        Catch ex As Exception
            Console.Error.WriteLine("cannot read {0}: {1}", args(0), ex.Message)
            Return 1
        End Try

        If ds.Tables.Count = 0 Then
            Console.Error.WriteLine("{0} holds no tables", args(0))
            Return 1
        End If

        Try
            ds.WriteXml(args(1))
        Catch ex As Exception
            Console.Error.WriteLine("cannot write {0}: {1}", args(1), ex.Message)
            Try
                IO.File.Delete(args(1))
            Catch
            End Try
            Return 1
        End Try
        Return 0
    End Function

End Module
