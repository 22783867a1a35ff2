Module Module1
    ''' <summary>
    ''' The names that Form3's handlers share: the DB file and its version line, the chosen
    ''' category, mode and models, and the table layout (type1 to type4) that the category sets.
    ''' </summary>
    Public dbfile, dbversion, filetype As String
    Public outdoormodel, indoormodel, selectedmodedata As String
    Public selectedcategory As String = ""

    ''' <summary>
    ''' The current culture's decimal separator, so that table values written with "." convert.
    ''' </summary>
    Public Function GetSDecimal() As String
        Return Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    End Function

    ''' <summary>
    ''' Starts on the DB file named by the first argument, or the one shipped beside the program.
    ''' </summary>
    Public Sub Main(ByVal args() As String)
        dbfile = If(args.Length > 0, args(0), IO.Path.Combine(Application.StartupPath, "PartLoadDB.tsv"))
        dbversion = Array.Find(IO.File.ReadAllLines(dbfile, Text.Encoding.Default), Function(line) line.Contains("Version"))
        Application.Run(New Form3)
    End Sub
End Module
