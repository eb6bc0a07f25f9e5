''' <summary>
''' Holds one shared table of name strings whose resolution results may be cached, along with two
''' public counters for cache hits and misses. PopulateCachedResolutions fills the table once with a
''' fixed list of type names and member chains, each mapped to Nothing. Both routines do nothing
''' while the CacheResolutions switch is off. The table is public and module-level, so everything in
''' the program shares the same entries for the whole run.
''' </summary>
Public Module ModCachedResolutions

    ''' <summary>
    ''' Keys are matched as exact, case-sensitive strings, because Hashtable's default comparer uses
    ''' string equality. Every value starts as Nothing, so a key that exists with a Nothing value
    ''' still differs from a key that is absent.
    ''' </summary>
    Public CachedResolutions As New Collections.Hashtable
    ''' <summary>
    ''' Both counters start at zero and are public. Nothing in this module changes them.
    ''' </summary>
    Public CachedResolutionMatches As Integer = 0
    Public CachedResolutionNonMatches As Integer = 0

    ''' <summary>
    ''' The table is filled only once. Any later call finds it non-empty and returns before adding
    ''' anything.
    ''' </summary>
    Public Sub PopulateCachedResolutions()

        ' While caching is switched off, the table stays empty.
        If Not CacheResolutions Then Exit Sub

        ' This guard checks only whether the table holds any entry. If other code adds even one
        ' key first, none of the names below are added.
        If CachedResolutions.Count <> 0 Then Exit Sub

        ' Hashtable.Add throws ArgumentException for a key that is already present, so each name
        ' must appear only once in this list. A repeated name would stop the rest of the list from
        ' being added.
        With CachedResolutions
            ' A dotted chain such as resources.GetObject is stored whole as one key. It is never
            ' split at the dots, so lookups must use the same full text.
            .Add("resources.GetObject", Nothing)    ' vbweb
            .Add("String", Nothing)     'vbmessagebox
            .Add("resources.GetString", Nothing) 'vbweb
            .Add("Object", Nothing)
            .Add("Integer", Nothing)
            .Add("Type", Nothing)
            .Add("Boolean", Nothing)       ' dispemployeereports 998
            .Add("MessageBox.Show", Nothing)    'vbmessagebox
            .Add("AssemblyCopyrightAttribute", Nothing) ' vbmessagebox
            .Add("AssemblyProductAttribute", Nothing)   'vbmessagebox
            .Add("AssemblyDescriptionAttribute", Nothing) 'vbmessagebox
            .Add("AssemblyTitleAttribute", Nothing) 'vbmessagebox
            .Add("AssemblyCompanyAttribute", Nothing)   'vbmessagebox
            .Add("MessageBoxButtons.OK", Nothing)
            .Add("String.Format", Nothing) ' vbstudio
            .Add("Decimal", Nothing)
            .Add("Byte", Nothing)
            .Add("MsgBox", Nothing) ' vbstudio
            .Add("ArrayList", Nothing) ' treeview
            .Add("Char", Nothing)  ' vbxml
            .Add("MessageBoxIcon.Stop", Nothing) ' vbmessagebox
            .Add("MessageBoxIcon.Error", Nothing) 'vbmessagebox
            .Add("String.Empty", Nothing) 'vbmessagebox
            .Add("MsgBoxStyle.Critical", Nothing) ' dispemployeereports 998
            .Add("Short", Nothing)
            .Add("MessageBoxIcon.Information", Nothing)
            .Add("Debug.Assert", Nothing) 'vbmessagebox
            .Add("MsgBoxStyle.OKOnly", Nothing) ' dispemployeereports 998
            .Add("Double", Nothing)
            .Add("Application.DoEvents", Nothing) 'vbmessagebox
            .Add("DateTime.Now.ToLongTimeString", Nothing) ' browsesln 992
            ' Short and fully qualified spellings are separate keys, because matching is by exact
            ' text. String and System.String each need their own entry, and so do Color.Red and
            ' System.Drawing.Color.Red further down.
            .Add("System.String", Nothing)  ' vbweb
            .Add("DialogResult.OK", Nothing) ' vbstudio
            .Add("Single", Nothing)
            .Add("Color.MidnightBlue", Nothing) ' statuslabel 988
            .Add("Trace.WriteLine", Nothing) ' vbstudio
            .Add("Console.WriteLine", Nothing) 'vbmessagebox
            .Add("Console.Out.WriteLine", Nothing) ' vbstudio
            .Add("MessageBoxIcon.Exclamation", Nothing) 'vbmessagebox
            .Add("Color.Lavender", Nothing) ' statuslabel 988
            .Add("FontStyle.Bold", Nothing) ' flexgrid 997
            .Add("IsNumeric", Nothing) 'vbxml
            ' The framework names Int16, Int32 and Int64 sit alongside the keywords Short and
            ' Integer. A lookup for one spelling does not find the other.
            .Add("Int32", Nothing)
            .Add("Holder.ActiveControl", Nothing) ' vbstudio
            .Add("Color.White", Nothing) ' statuslabel 988
            .Add("MsgBoxStyle.Exclamation", Nothing) ' dispemployeereports 998
            .Add("Int64", Nothing)
            .Add("Color.GhostWhite", Nothing) ' flexgrid 997
            .Add("Color.Red", Nothing) ' statuslabel 988
            .Add("TreeView.Nodes", Nothing) 'treeview
            .Add("System.Drawing.Color.Red", Nothing) 'drive
            .Add("DateTime.Now", Nothing)  'vbweb
            .Add("Color.Black", Nothing) ' dispemployeereports 998
            .Add("Trace.Listeners", Nothing) ' statuslabel 988
            .Add("IsNothing", Nothing) 'statuslabel
            .Add("Application.Exit", Nothing) 'vbmessagebox
            .Add("Color.RoyalBlue", Nothing) ' dispemployeereports 998
            .Add("Color.FromArgb", Nothing) ' dispemployeereports 998
            .Add("MsgBoxResult.Yes", Nothing) ' vbstudio
            .Add("Color.Blue", Nothing) ' browsedir 993
            .Add("DragDropEffects.Copy", Nothing) ' vbmessagebox
            .Add("SqlDbType.Int", Nothing) ' vbdatabase
            ' This four-part chain is one key. A lookup for Threading.Thread.CurrentThread alone
            ' does not match it.
            .Add("Threading.Thread.CurrentThread.GetHashCode", Nothing) ' drive 995
            .Add("Response.Redirect", Nothing) ' vbdatabase 
            .Add("CommandType.StoredProcedure", Nothing) ' vbdatabase 
            .Add("Debug.Listeners", Nothing) ' dispemployeereports 998
            .Add("File.Exists", Nothing) ' fileutility 995
            .Add("Color.WhiteSmoke", Nothing) ' vbstudio
            .Add("Brushes.Black", Nothing) ' treeview
            .Add("Cursors.WaitCursor", Nothing) 'vbmessagebox
            .Add("Cursors.Default", Nothing) 'vbmessagebox
            .Add("MsgBoxStyle.YesNo", Nothing) 'vbsmdimenus
            .Add("Color.Teal", Nothing) ' flexgrid 997
            .Add("FontStyle.Regular", Nothing) ' flexgrid 997
            .Add("DataFormats.Text", Nothing) ' flexgrid 997
            .Add("Clipboard.GetDataObject", Nothing) ' flexgrid 997
            .Add("MsgBoxStyle.YesNoCancel", Nothing) 'vbmessagebox
            .Add("ParentForm.Invalidate", Nothing) 'vbmessagebox
            .Add("Debug.Fail", Nothing) 'vbmessagebox
            ' This key exists alongside Trace.Listeners. Matching is by the whole string, so
            ' neither key matches the other.
            .Add("Trace.Listeners.Add", Nothing) ' dispemployeereports 998
            .Add("MsgBoxResult.Cancel", Nothing) 'vbmessagebox
            .Add("System.Collections.IEnumerator", Nothing) ' treeview 
            .Add("WebRequest.Create", Nothing)  'vbweb
            .Add("ControlChars.Quote", Nothing)  'vbweb
            .Add("Process.Start", Nothing) 'vbweb
            .Add("File.Open", Nothing) ' vbweb
            .Add("Writer.WriteLine", Nothing) ' vbweb
            .Add("Color.Green", Nothing) ' browsedir 993
            .Add("DragDropEffects.Move", Nothing) 'vbmessagebox
            .Add("ClientSize.Height", Nothing) ' dispemployeereports 998
            .Add("Color.Bisque", Nothing) ' flexgrid 997
            .Add("Clipboard.SetDataObject", Nothing) ' flexgrid 997
            .Add("Int16", Nothing)
            .Add("ClientSize.Width", Nothing) ' dispemployeereports 998
            .Add("MdiClient.LayoutMdi", Nothing) ' dispemployeereports 998
            .Add("Color.PaleGreen", Nothing) ' dispemployeereports 998
            .Add("Server.MapPath", Nothing) ' browsesln 992
            .Add("Image.FromStream", Nothing) ' browsesln 992
            .Add("DialogResult.Yes", Nothing) ' dispemployeereports 998
            .Add("PictureBoxSizeMode.CenterImage", Nothing) ' dispemployeereports 998
        End With

    End Sub

    ''' <summary>
    ''' Uses the same CacheResolutions switch as PopulateCachedResolutions and returns at once when
    ''' caching is off.
    ''' </summary>
    Public Sub PrintCachedResolutionStatistics()

        If Not CacheResolutions Then Exit Sub

    End Sub

End Module
