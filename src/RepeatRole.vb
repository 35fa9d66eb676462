''' <summary>What the new table and new view dialogs read, and keep between openings.</summary>
Module RepeatRole
    ''' <summary>The open database's type (0 Oracle, 2 MySQL, else MS SQL Server): the main window's ᙂ.ka.</summary>
    Public ReadOnly Property srcDBType As Integer
        Get
            Return ᙂ.ka
        End Get
    End Property

    ''' <summary>The last script entered in frmNewTable, offered again the next time it opens.</summary>
    Public SQLScript As String
End Module
