''' <summary>
''' Enumerations shared by RalnoTor and the libraries built on it. Being module members, they are
''' reached as RalnoTor.ObjectStatus and so on.
''' </summary>
Public Module TypeEnums

    ''' <summary>
    ''' The mode of a form or control. The forms use several names for one mode; those names share
    ''' the mode's value.
    ''' </summary>
    Public Enum ObjectStatus
        Blank = 0
        None = Blank
        STATUS_BLANK = Blank

        Browse = 1
        Browsing = Browse
        StatusBrowsing = Browse
        OS_BROWSING = Browse
        STATUS_BROWSEMODE = Browse
        VIEWING = Browse
        EditingOrBrowsing = Browse
        Deleted = Browse

        Create = 2
        Add = Create
        Creating = Create
        StatusCreating = Create
        STATUS_CREATINGMODE = Create
        Created = Create
        LOADED_ADD = Create

        Edit = 3
        Editing = Edit
        StatusEditing = Edit
        OS_EDITING = Edit
        OBJECT_STATUS_EDITING = Edit
        STATUS_EDITMODE = Edit
        LOADED_EDIT = Edit

        Disabled = 4
        STATUS_Disabled = Disabled

        Saving = 5
        DelCopy = Saving
        ECS_PROCESSING = Saving
    End Enum

    ''' <summary>
    ''' How a command is run. SCLdbExecute* take it and run the command they are given. DraveVel
    ''' also names it BRIVOBEXDbQueryType.
    ''' </summary>
    Public Enum SCLdbQueryType
        ExecuteDataSet
        ExecuteScalar
        ExecuteNonQuery
        Reader
        Scalar
        NonQuery
        StoredProcedure
        Insert
        Update
        Select_None_Parameterized = ExecuteDataSet
        Insert_Parameterized = Insert
        Update_Parameterized = Update
    End Enum

    ''' <summary>
    ''' Where a tab control shows its tabs.
    ''' </summary>
    Public Enum TabOrientationEnum
        Top_Left = 1
        Top_Right = 2
    End Enum

End Module
