Module modConstants
    ''' <summary>
    ''' Cumulative limits grow with each buoy, b2 through b6; buoy 1 has none.
    ''' </summary>
    Public Const cum_tol_b2 As Integer = 28
    Public Const cum_tol_b3 As Integer = 35
    Public Const cum_tol_b4 As Integer = 40
    Public Const cum_tol_b5 As Integer = 45
    Public Const cum_tol_b6 As Integer = 49

    Public Const buoy_dev_tol As Integer = 25

    'form background color so we can change it in a uniform sense
    Public col_formbackground As Color = Color.FromArgb(255, 243, 255, 252)

    ''' <summary>
    ''' Color can't be Const, so these stay mutable fields.
    ''' </summary>
    Public col_tol_out As Color = Color.Red
    Public col_tol_in As Color = Color.Green

End Module
