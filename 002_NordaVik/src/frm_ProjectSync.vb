''' <summary>
''' Shows a project's room types in a grid that pairs a cloud row with a local row for each room
''' type. Load first puts the vendor and hotel names into the labels, then calls Grd_init to build
''' the grid. Grd_init reads only _project, so _project must be set before the form loads. The grid
''' shows number, ID, name and XML file name. Size, modified date and sync direction cells are left
''' empty here.
''' </summary>
Public Class frm_ProjectSync

    Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Column indexes for the grid. MAX is 8, one past the last column, and is used as the column
    ''' count.
    ''' </summary>
    Private Enum EnumGridCols
        No = 0
        RoomType_ID
        RoomType_Name
        Site
        FileName
        FileSize
        FileModifiedDateTime
        SyncDirection
        MAX
    End Enum

    Public _project As ProjectInfo
    Private Sub frm_ProjectSync_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lab_CurrentHotelGroup.Text = _project.VerdorName
        lab_CurrentHotel.Text = _project.HotelCode + " - " + _project.HotelName


        Grd_init()

    End Sub
    Private Sub Grd_init()
        grd_Project_Sync.AutoRedraw = False

        Dim num_room As Integer


        ' A missing RoomType array gives a grid that has only header row 0.
        If _project.RoomType Is Nothing Then
            num_room = 0
        Else
            num_room = _project.RoomType.Length
        End If

        With grd_Project_Sync
            ' Each room type takes two rows below the header. For example, 3 room types give 7
            ' rows, and the pairs are rows 1-2, 3-4 and 5-6.
            .Rows = num_room * 2 + 1
            .Cols = EnumGridCols.MAX
            .DefaultRowHeight = 18
            .DefaultRowHeight = 30
            .Column(EnumGridCols.No).Width = 30
            .Column(EnumGridCols.RoomType_ID).Width = 40
            .Column(EnumGridCols.RoomType_Name).Width = 80
            .Column(EnumGridCols.Site).Width = 40
            .Column(EnumGridCols.FileName).Width = 400
            .Column(EnumGridCols.FileSize).Width = 60
            .Column(EnumGridCols.FileModifiedDateTime).Width = 80
            .Column(EnumGridCols.SyncDirection).Width = 20
            .Cell(0, EnumGridCols.No).Text = "No."
            .Cell(0, EnumGridCols.RoomType_ID).Text = "ID"
            .Cell(0, EnumGridCols.RoomType_Name).Text = "房型"

            .Cell(0, EnumGridCols.FileName).Text = "文件名"
            .Cell(0, EnumGridCols.FileSize).Text = "文件大小"
            .Cell(0, EnumGridCols.FileModifiedDateTime).Text = "修改日期"

            .Cell(0, EnumGridCols.SyncDirection).Text = "同步方向"

            .Column(EnumGridCols.No).Alignment = CType(10, FlexCell.AlignmentEnum)
            .Column(EnumGridCols.RoomType_ID).Alignment = CType(10, FlexCell.AlignmentEnum)
            .Column(EnumGridCols.RoomType_Name).Alignment = CType(10, FlexCell.AlignmentEnum)
            .Column(EnumGridCols.Site).Alignment = CType(10, FlexCell.AlignmentEnum)
            .Column(EnumGridCols.FileName).Alignment = CType(6, FlexCell.AlignmentEnum)
            .Column(EnumGridCols.FileSize).Alignment = CType(10, FlexCell.AlignmentEnum)
            .Column(EnumGridCols.FileModifiedDateTime).Alignment = CType(10, FlexCell.AlignmentEnum)
            .Column(EnumGridCols.SyncDirection).Alignment = CType(10, FlexCell.AlignmentEnum)

            .Cell(0, EnumGridCols.FileName).Alignment = CType(10, FlexCell.AlignmentEnum)
            .Range(0, 0, .Rows - 1, .Cols - 1).WrapText = True
            .Font = New Font("Arial", 9, FontStyle.Bold)
            .AllowUserResizing = CType(0, FlexCell.ResizeEnum)
            .ExtendLastCol = True
        End With

        For row As Integer = 0 To num_room - 1
            ' The pair for room type row starts at row*2+1, so index 2 uses rows 5 and 6.
            Dim irow As Integer = row * 2 + 1
            '合并单元格，每2行为1个房型
            grd_Project_Sync.Range(irow, 0, irow + 1, 0).Merge() '行号
            grd_Project_Sync.Range(irow, 1, irow + 1, 1).Merge() '房型ID
            grd_Project_Sync.Range(irow, 2, irow + 1, 2).Merge() '房型名称

            grd_Project_Sync.Range(irow, 7, irow + 1, 7).Merge() '同步

            grd_Project_Sync.Cell(irow, EnumGridCols.Site).Text = "云端"
            grd_Project_Sync.Cell(irow + 1, EnumGridCols.Site).Text = "本地"
            grd_Project_Sync.Cell(irow, 0).Text = CStr(row + 1)
            grd_Project_Sync.Cell(irow, 1).Text = CStr(_project.RoomType(row).structRoomType_ID)
            grd_Project_Sync.Cell(irow, 2).Text = _project.RoomType(row).structRoomType_Name


            ' Only the cloud row gets the XML file name. The local row's file cells stay blank.
            grd_Project_Sync.Cell(irow, 4).Text = _project.RoomType(row).structRoomType_XML_Filename

            ' Columns 3-6 are green on the cloud row and blue on the local row.
            grd_Project_Sync.Range(irow, 3, irow, 6).ForeColor = Color.ForestGreen
            grd_Project_Sync.Range(irow + 1, 3, irow + 1, 6).ForeColor = Color.Blue

        Next

        ' Redraw stays off during the build and is turned back on only after the refresh.
        grd_Project_Sync.Refresh()
        grd_Project_Sync.AutoRedraw = True

    End Sub
End Class
