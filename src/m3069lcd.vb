''' <summary>
''' Declares the entry points of M3069Lcd.dll for an LCD, each taking the device handle hDev and
''' returning an Int32, plus Byte constants matching the Reg parameter of ATF_LCDWriteReg.
''' </summary>
Module M3069Lcd

    Public Declare Function ATF_LCDAttach Lib "M3069Lcd.dll" Alias "ATF_LCDAttach" (ByVal hDev As Int32) As Int32
    Public Declare Function ATF_LCDDetach Lib "M3069Lcd.dll" Alias "ATF_LCDDetach" (ByVal hDev As Int32) As Int32
    Public Declare Function ATF_LCDSetPort Lib "M3069Lcd.dll" Alias "ATF_LCDSetPort" (ByVal hDev As Int32, ByVal Port As Int32) As Int32
    ''' <summary>
    ''' pReg is ByRef, so the byte read comes back in the caller's variable; ATF_LCDReadData does
    ''' the same with pData.
    ''' </summary>
    Public Declare Function ATF_LCDReadReg Lib "M3069Lcd.dll" Alias "ATF_LCDReadReg" (ByVal hDev As Int32, ByRef pReg As Byte) As Int32
    Public Declare Function ATF_LCDReadData Lib "M3069Lcd.dll" Alias "ATF_LCDReadData" (ByVal hDev As Int32, ByRef pData As Byte) As Int32
    Public Declare Function ATF_LCDWriteReg Lib "M3069Lcd.dll" Alias "ATF_LCDWriteReg" (ByVal hDev As Int32, ByVal Reg As Byte) As Int32
    Public Declare Function ATF_LCDWriteData Lib "M3069Lcd.dll" Alias "ATF_LCDWriteData" (ByVal hDev As Int32, ByVal Data As Byte) As Int32
    Public Declare Function ATF_LCDInit Lib "M3069Lcd.dll" Alias "ATF_LCDInit" (ByVal hDev As Int32) As Int32

    ''' <summary>
    ''' Without a charset modifier, Declare marshals szData as an ANSI string.
    ''' </summary>
    Public Declare Function ATF_LCDPuts Lib "M3069Lcd.dll" Alias "ATF_LCDPuts" (ByVal hDev As Int32, ByVal szData As String) As Int32

    ' Function Select
    Public Const ATF_LCD_CLEAR As Byte = &H1
    Public Const ATF_LCD_HOME As Byte = &H2
    ''' <summary>
    ''' These share bit &amp;H8 with DISABLE and can be Or-ed: &amp;HC Or &amp;HA Or &amp;H9 =
    ''' &amp;HF.
    ''' </summary>
    Public Const ATF_LCD_ENABLE As Byte = &HC
    Public Const ATF_LCD_CRSR_ENABLE As Byte = &HA
    Public Const ATF_LCD_CRSR_BLINK As Byte = &H9
    Public Const ATF_LCD_DISABLE As Byte = &H8
    ''' <summary>
    ''' Right adds bit &amp;H4 to left, and scrolling adds bit &amp;H8 to cursor moves: &amp;H10 Or
    ''' &amp;H8 = &amp;H18.
    ''' </summary>
    Public Const ATF_LCD_CRSR_LEFT As Byte = &H10
    Public Const ATF_LCD_CRSR_RIGHT As Byte = &H14
    Public Const ATF_LCD_SCRL_LEFT As Byte = &H18
    Public Const ATF_LCD_SCRL_RIGHT As Byte = &H1C

    Public Const ATF_LCD_SET_DDRAM As Byte = &H80
    Public Const ATF_LCD_SET_CGRAM As Byte = &H40

End Module
