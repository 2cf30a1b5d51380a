' Shows a picture of the handheld meter and keeps it in step with a real meter on a serial port. A
' Connecter searches the ports, and once the meter answers, the protocol's events refresh the
' status bar, the tool bar and the on-screen LCD. One timer polls live readings while the meter is
' online, and presses on the pictured buttons are sent back to it as key status. A second timer
' watches the list of serial ports: it closes the port if it vanishes, and it searches any newly
' added ports. Recording, downloads, charts, erase and options share menu and toolbar items, and
' one method recomputes which of them are enabled, from the connection state and the meter's
' record counts.
Imports System.IO.Ports
Imports Selverix.Painting
Imports Selverix.Errors
Imports Selverix.Communication
Imports Selverix.Communication.Responses
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Communication.Requests
Imports Selverix.Devices.Communication.Responses
Imports Selverix.Devices.SoundMeasurement
Imports Selverix.Devices.NoiseMeasurement
Imports Mithras
Imports Mithras.UIThreadHelper

''' <summary>
''' Main window. It owns the Meter and every helper attached to it: LCD, buttons, connecter, auto
''' recorder and chart forms. It also owns the handler wiring for each of these, which it removes
''' again before it drops a helper.
''' </summary>
Public Class MainForm

  ''' <summary>
  ''' Names the ten keys of the pictured meter. Its order matches the entries of ButtonImage one for
  ''' one, from Power through Right.
  ''' </summary>
  Private Enum MeterKey
    Power
    [Set]
    REC
    [Enter]
    [Stop]
    Up
    Down
    Go
    Left
    Right

  End Enum

  ''' <summary>
  ''' The form's activity. The Status property derives it on every read from the connecter and the
  ''' two download helpers; it is never stored.
  ''' </summary>
  Private Enum MyStatus
    Normal
    Connecting
    DownloadingSoundData
    DownloadingNoiseData
  End Enum

  ''' <summary>
  ''' The one meter whose Protocol, Information and online state every part of the form reads. It is
  ''' created with the form and disposed at closing.
  ''' </summary>
  Public Meter As New Meter
  ''' <summary>
  ''' Pixels of this colour in the meter bitmap are made transparent in InitMeterGraphics.
  ''' </summary>
  Private Shared TransparentCOLOR_METER As Color = Color.FromArgb(255, 0, 255)
  ''' <summary>
  ''' Colour handed to the LCD display as its transparency colour.
  ''' </summary>
  Private Shared TransparentCOLOR_LCD As Color = Color.FromArgb(240, 240, 240)

  ''' <summary>
  ''' Created in InitMeterGraphics from the picture box, the protocol and LcdImage, and disposed in
  ''' MainForm_FormClosing.
  ''' </summary>
  Private MeterLCD As Selverix.Painting.Image   '顯示幕

#Region " LCD Canvas "
  ''' <summary>
  ''' Table of 256 LCD symbols indexed by number; only the slots assigned in the shared constructor
  ''' hold a symbol, and every other slot stays Nothing.
  ''' </summary>
  Private Shared ReadOnly LcdImage As Symbol() = New Symbol(255) {}

  ''' <summary>
  ''' Runs once for the type before the first form uses LcdImage. Each filled slot pairs an off
  ''' bitmap and an on bitmap with a point on the meter picture. Many slots reuse one bitmap pair at
  ''' different points, and several slots share one point with different bitmaps.
  ''' </summary>
  Shared Sub New()
    ' The unit glyphs sit in one row at y 164 in five columns, at x 10, 33, 56, 79 and 102, which
    ' are 23 pixels apart. Each column takes the same family of bitmaps in a different slot order.
    LcdImage(3) = New Symbol(My.Resources._1A_Off, My.Resources._1A_On, New Point(33, 164)) '單位 A
    LcdImage(4) = New Symbol(My.Resources._1B_Off, My.Resources._1B_On, New Point(33, 164)) '單位 B
    LcdImage(6) = New Symbol(My.Resources._1A_Off, My.Resources._1A_On, New Point(79, 164)) '單位A
    LcdImage(7) = New Symbol(My.Resources._1B_Off, My.Resources._1B_On, New Point(79, 164)) '單位B
    LcdImage(8) = New Symbol(My.Resources._1A_Off, My.Resources._1A_On, New Point(56, 164)) '單位A
    LcdImage(9) = New Symbol(My.Resources._1B_Off, My.Resources._1B_On, New Point(56, 164)) '單位B
    LcdImage(10) = New Symbol(My.Resources._1B_Off, My.Resources._1B_On, New Point(102, 164)) '單位B
    LcdImage(11) = New Symbol(My.Resources._1A_Off, My.Resources._1A_On, New Point(102, 164)) '單位A
    LcdImage(16) = New Symbol(My.Resources.OVER_Off, My.Resources.OVER_On, New Point(129, 165)) '超過量程
    LcdImage(18) = New Symbol(My.Resources.DP7_Off, My.Resources.DP7_On, New Point(143, 125)) '小數點
    LcdImage(19) = New Symbol(My.Resources._1A_Off, My.Resources._1A_On, New Point(10, 164)) '單位A
    LcdImage(22) = New Symbol(My.Resources.DP10_Off, My.Resources.DP10_On, New Point(180, 155)) '小數點
    LcdImage(26) = New Symbol(My.Resources.M_Off, My.Resources.M_On, New Point(172, 87)) 'M
    LcdImage(27) = New Symbol(My.Resources.DP6_Off, My.Resources.DP6_On, New Point(143, 125)) '小數點
    LcdImage(28) = New Symbol(My.Resources.DP7_Off, My.Resources.DP7_On, New Point(70, 125)) '小數點
    LcdImage(29) = New Symbol(My.Resources.DP6_Off, My.Resources.DP6_On, New Point(70, 125)) '小數點
    LcdImage(30) = New Symbol(My.Resources.BAT1_Off, My.Resources.BAT1_On, New Point(7, 89)) '電池1
    LcdImage(31) = New Symbol(My.Resources._1B_Off, My.Resources._1B_On, New Point(10, 164)) '單位B
    LcdImage(32) = New Symbol(My.Resources.SET_Off, My.Resources.SET_On, New Point(213, 198)) 'SET
    LcdImage(35) = New Symbol(My.Resources._1I_Off, My.Resources._1I_On, New Point(33, 164)) '單位
    LcdImage(36) = New Symbol(My.Resources._1J_Off, My.Resources._1J_On, New Point(33, 164)) '單位
    LcdImage(38) = New Symbol(My.Resources._1I_Off, My.Resources._1I_On, New Point(79, 164)) '單位
    LcdImage(39) = New Symbol(My.Resources._1J_Off, My.Resources._1J_On, New Point(79, 164)) '單位
    LcdImage(40) = New Symbol(My.Resources._1I_Off, My.Resources._1I_On, New Point(56, 164)) '單位
    LcdImage(41) = New Symbol(My.Resources._1J_Off, My.Resources._1J_On, New Point(56, 164)) '單位
    LcdImage(42) = New Symbol(My.Resources._1J_Off, My.Resources._1J_On, New Point(102, 164)) '單位
    LcdImage(43) = New Symbol(My.Resources._1I_Off, My.Resources._1I_On, New Point(102, 164)) '單位
    ' The row at y 109 has six columns, at x 7, 37, 79, 110, 152 and 187. Each column holds the 6A
    ' to 6G bitmaps in its own set of slots.
    LcdImage(44) = New Symbol(My.Resources._6D_Off, My.Resources._6D_On, New Point(187, 109)) 'REC
    LcdImage(48) = New Symbol(My.Resources.FAST_Off, My.Resources.FAST_On, New Point(129, 182)) 'FAST
    LcdImage(50) = New Symbol(My.Resources._6D_Off, My.Resources._6D_On, New Point(110, 109)) 'REC
    LcdImage(51) = New Symbol(My.Resources._1I_Off, My.Resources._1I_On, New Point(10, 164)) '單位
    LcdImage(54) = New Symbol(My.Resources._6D_Off, My.Resources._6D_On, New Point(152, 109)) 'REC
    LcdImage(58) = New Symbol(My.Resources.H_Off, My.Resources.H_On, New Point(155, 87)) 'H
    LcdImage(59) = New Symbol(My.Resources._6D_Off, My.Resources._6D_On, New Point(79, 109)) 'REC
    LcdImage(60) = New Symbol(My.Resources._6D_Off, My.Resources._6D_On, New Point(37, 109)) 'REC
    LcdImage(61) = New Symbol(My.Resources._6D_Off, My.Resources._6D_On, New Point(7, 109)) 'REC
    LcdImage(62) = New Symbol(My.Resources.BAT2_Off, My.Resources.BAT2_On, New Point(7, 89)) '電池2
    LcdImage(63) = New Symbol(My.Resources._1J_Off, My.Resources._1J_On, New Point(10, 164)) '單位
    LcdImage(64) = New Symbol(My.Resources.IMPULSE_Off, My.Resources.IMPULSE_On, New Point(163, 198)) 'IMPULSE
    LcdImage(67) = New Symbol(My.Resources._1H_Off, My.Resources._1H_On, New Point(33, 164)) '單位
    LcdImage(68) = New Symbol(My.Resources._1K_Off, My.Resources._1K_On, New Point(33, 164)) '單位
    LcdImage(70) = New Symbol(My.Resources._1H_Off, My.Resources._1H_On, New Point(79, 164)) '單位
    LcdImage(71) = New Symbol(My.Resources._1K_Off, My.Resources._1K_On, New Point(79, 164)) '單位
    LcdImage(72) = New Symbol(My.Resources._1H_Off, My.Resources._1H_On, New Point(56, 164)) '單位
    LcdImage(73) = New Symbol(My.Resources._1K_Off, My.Resources._1K_On, New Point(56, 164)) '單位
    LcdImage(74) = New Symbol(My.Resources._1K_Off, My.Resources._1K_On, New Point(102, 164)) '單位
    LcdImage(75) = New Symbol(My.Resources._1H_Off, My.Resources._1H_On, New Point(102, 164)) '單位
    LcdImage(76) = New Symbol(My.Resources._6C_Off, My.Resources._6C_On, New Point(187, 109)) 'max
    LcdImage(80) = New Symbol(My.Resources.SLOW_Off, My.Resources.SLOW_On, New Point(161, 182)) 'SLOW
    LcdImage(81) = New Symbol(My.Resources.A_Off, My.Resources.A_On, New Point(215, 151)) 'A
    LcdImage(82) = New Symbol(My.Resources._6C_Off, My.Resources._6C_On, New Point(110, 109)) 'max
    LcdImage(83) = New Symbol(My.Resources._1H_Off, My.Resources._1H_On, New Point(10, 164)) '單位
    LcdImage(86) = New Symbol(My.Resources._6C_Off, My.Resources._6C_On, New Point(152, 109)) 'max
    LcdImage(90) = New Symbol(My.Resources.ALARM_Off, My.Resources.ALARM_On, New Point(133, 90)) 'ALARM
    LcdImage(91) = New Symbol(My.Resources._6C_Off, My.Resources._6C_On, New Point(79, 109)) 'max
    LcdImage(92) = New Symbol(My.Resources._6C_Off, My.Resources._6C_On, New Point(37, 109)) 'max
    LcdImage(93) = New Symbol(My.Resources._6C_Off, My.Resources._6C_On, New Point(7, 109)) 'max
    LcdImage(94) = New Symbol(My.Resources.BAT3_Off, My.Resources.BAT3_On, New Point(7, 89)) '電池3
    LcdImage(95) = New Symbol(My.Resources._1K_Off, My.Resources._1K_On, New Point(10, 164)) '單位
    LcdImage(96) = New Symbol(My.Resources.PEAK_Off, My.Resources.PEAK_On, New Point(129, 199)) 'peak
    LcdImage(99) = New Symbol(My.Resources._1P_Off, My.Resources._1P_On, New Point(33, 164)) '單位
    LcdImage(100) = New Symbol(My.Resources._1C_Off, My.Resources._1C_On, New Point(33, 164)) '單位
    LcdImage(102) = New Symbol(My.Resources._1P_Off, My.Resources._1P_On, New Point(79, 164)) '單位
    LcdImage(103) = New Symbol(My.Resources._1C_Off, My.Resources._1C_On, New Point(79, 164)) '單位
    LcdImage(104) = New Symbol(My.Resources._1P_Off, My.Resources._1P_On, New Point(56, 164)) '單位
    LcdImage(105) = New Symbol(My.Resources._1C_Off, My.Resources._1C_On, New Point(56, 164)) '單位
    LcdImage(106) = New Symbol(My.Resources._1C_Off, My.Resources._1C_On, New Point(102, 164)) '單位
    LcdImage(107) = New Symbol(My.Resources._1P_Off, My.Resources._1P_On, New Point(102, 164)) '單位
    LcdImage(108) = New Symbol(My.Resources._6E_Off, My.Resources._6E_On, New Point(187, 109)) 'min
    LcdImage(112) = New Symbol(My.Resources.MEM_Off, My.Resources.MEM_On, New Point(196, 182)) 'MEM
    LcdImage(113) = New Symbol(My.Resources.C_Off, My.Resources.C_On, New Point(227, 151)) 'C
    LcdImage(114) = New Symbol(My.Resources._6E_Off, My.Resources._6E_On, New Point(110, 109)) 'min
    LcdImage(115) = New Symbol(My.Resources._1P_Off, My.Resources._1P_On, New Point(10, 164)) '單位
    LcdImage(118) = New Symbol(My.Resources._6E_Off, My.Resources._6E_On, New Point(152, 109)) 'min
    LcdImage(122) = New Symbol(My.Resources.Right_Off, My.Resources.Right_On, New Point(99, 87)) 'Right
    LcdImage(123) = New Symbol(My.Resources._6E_Off, My.Resources._6E_On, New Point(79, 109)) 'min
    LcdImage(124) = New Symbol(My.Resources._6E_Off, My.Resources._6E_On, New Point(37, 109)) 'min
    LcdImage(125) = New Symbol(My.Resources._6E_Off, My.Resources._6E_On, New Point(7, 109)) 'min
    LcdImage(126) = New Symbol(My.Resources.BAT4_Off, My.Resources.BAT4_On, New Point(7, 89)) '電池4
    LcdImage(127) = New Symbol(My.Resources._1C_Off, My.Resources._1C_On, New Point(10, 164)) '單位
    LcdImage(128) = New Symbol(My.Resources.SLM_Off, My.Resources.SLM_On, New Point(95, 200)) 'SLM
    LcdImage(131) = New Symbol(My.Resources._1G_Off, My.Resources._1G_On, New Point(33, 164)) '單位
    LcdImage(132) = New Symbol(My.Resources._1L_Off, My.Resources._1L_On, New Point(33, 164)) '單位
    LcdImage(134) = New Symbol(My.Resources._1G_Off, My.Resources._1G_On, New Point(79, 164)) '單位
    LcdImage(135) = New Symbol(My.Resources._1L_Off, My.Resources._1L_On, New Point(79, 164)) '單位
    LcdImage(136) = New Symbol(My.Resources._1G_Off, My.Resources._1G_On, New Point(56, 164)) '單位
    LcdImage(137) = New Symbol(My.Resources._1L_Off, My.Resources._1L_On, New Point(56, 164)) '單位
    LcdImage(138) = New Symbol(My.Resources._1L_Off, My.Resources._1L_On, New Point(102, 164)) '單位
    LcdImage(139) = New Symbol(My.Resources._1G_Off, My.Resources._1G_On, New Point(102, 164)) '單位
    LcdImage(140) = New Symbol(My.Resources._6G_Off, My.Resources._6G_On, New Point(187, 109)) 'lin
    LcdImage(144) = New Symbol(My.Resources.UND_Off, My.Resources.UND_On, New Point(168, 165)) 'UND
    LcdImage(145) = New Symbol(My.Resources.Z_Off, My.Resources.Z_On, New Point(238, 151)) 'Z
    LcdImage(146) = New Symbol(My.Resources._6G_Off, My.Resources._6G_On, New Point(110, 109)) 'lin
    LcdImage(147) = New Symbol(My.Resources._1G_Off, My.Resources._1G_On, New Point(10, 164)) '單位
    LcdImage(150) = New Symbol(My.Resources._6G_Off, My.Resources._6G_On, New Point(152, 109)) 'lin
    LcdImage(154) = New Symbol(My.Resources.Down_Off, My.Resources.Down_On, New Point(99, 87)) 'Down
    LcdImage(155) = New Symbol(My.Resources._6G_Off, My.Resources._6G_On, New Point(79, 109)) 'lin
    LcdImage(156) = New Symbol(My.Resources._6G_Off, My.Resources._6G_On, New Point(37, 109)) 'lin
    LcdImage(157) = New Symbol(My.Resources._6G_Off, My.Resources._6G_On, New Point(7, 109)) 'lin
    LcdImage(158) = New Symbol(My.Resources.APO_Off, My.Resources.APO_On, New Point(45, 89)) 'APO
    LcdImage(159) = New Symbol(My.Resources._1L_Off, My.Resources._1L_On, New Point(10, 164)) '單位
    LcdImage(160) = New Symbol(My.Resources.DUR_Off, My.Resources.DUR_On, New Point(67, 200)) 'DUR
    LcdImage(163) = New Symbol(My.Resources._1O_Off, My.Resources._1O_On, New Point(33, 164)) '單位
    LcdImage(164) = New Symbol(My.Resources._1M_Off, My.Resources._1M_On, New Point(33, 164)) '單位
    LcdImage(166) = New Symbol(My.Resources._1O_Off, My.Resources._1O_On, New Point(79, 164)) '單位
    LcdImage(167) = New Symbol(My.Resources._1M_Off, My.Resources._1M_On, New Point(79, 164)) '單位
    LcdImage(168) = New Symbol(My.Resources._1O_Off, My.Resources._1O_On, New Point(56, 164)) '單位
    LcdImage(169) = New Symbol(My.Resources._1M_Off, My.Resources._1M_On, New Point(56, 164)) '單位
    LcdImage(170) = New Symbol(My.Resources._1M_Off, My.Resources._1M_On, New Point(102, 164)) '單位
    LcdImage(171) = New Symbol(My.Resources._1O_Off, My.Resources._1O_On, New Point(102, 164)) '單位
    LcdImage(172) = New Symbol(My.Resources._6B_Off, My.Resources._6B_On, New Point(187, 109)) 'max
    LcdImage(176) = New Symbol(My.Resources.REC_Off, My.Resources.REC_On, New Point(201, 165)) 'REC
    LcdImage(177) = New Symbol(My.Resources.dB_Off, My.Resources.dB_On, New Point(220, 134)) 'dB
    LcdImage(178) = New Symbol(My.Resources._6B_Off, My.Resources._6B_On, New Point(110, 109)) 'max
    LcdImage(179) = New Symbol(My.Resources._1O_Off, My.Resources._1O_On, New Point(10, 164)) '單位
    LcdImage(182) = New Symbol(My.Resources._6B_Off, My.Resources._6B_On, New Point(152, 109)) 'max
    LcdImage(186) = New Symbol(My.Resources.Up_Off, My.Resources.Up_On, New Point(99, 87)) 'UP
    LcdImage(187) = New Symbol(My.Resources._6B_Off, My.Resources._6B_On, New Point(79, 109)) 'max
    LcdImage(188) = New Symbol(My.Resources._6B_Off, My.Resources._6B_On, New Point(37, 109)) 'max
    LcdImage(189) = New Symbol(My.Resources._6B_Off, My.Resources._6B_On, New Point(7, 109)) 'max
    LcdImage(190) = New Symbol(My.Resources.Pause_Off, My.Resources.Pause_On, New Point(66, 90)) 'PAUSE
    LcdImage(191) = New Symbol(My.Resources._1M_Off, My.Resources._1M_On, New Point(10, 164)) '單位
    LcdImage(192) = New Symbol(My.Resources.END_Off, My.Resources.END_On, New Point(40, 200)) 'END
    LcdImage(195) = New Symbol(My.Resources._1N_Off, My.Resources._1N_On, New Point(33, 164)) '單位
    LcdImage(196) = New Symbol(My.Resources._1D_Off, My.Resources._1D_On, New Point(33, 164)) '單位
    LcdImage(198) = New Symbol(My.Resources._1N_Off, My.Resources._1N_On, New Point(79, 164)) '單位
    LcdImage(199) = New Symbol(My.Resources._1D_Off, My.Resources._1D_On, New Point(79, 164)) '單位
    LcdImage(200) = New Symbol(My.Resources._1N_Off, My.Resources._1N_On, New Point(56, 164)) '單位
    LcdImage(201) = New Symbol(My.Resources._1D_Off, My.Resources._1D_On, New Point(56, 164)) '單位
    LcdImage(202) = New Symbol(My.Resources._1D_Off, My.Resources._1D_On, New Point(102, 164)) '單位
    LcdImage(203) = New Symbol(My.Resources._1N_Off, My.Resources._1N_On, New Point(102, 164)) '單位
    LcdImage(204) = New Symbol(My.Resources._6F_Off, My.Resources._6F_On, New Point(187, 109)) 'MEAS
    LcdImage(209) = New Symbol(My.Resources.Percentage_Off, My.Resources.Percentage_On, New Point(223, 109)) '%
    LcdImage(210) = New Symbol(My.Resources._6F_Off, My.Resources._6F_On, New Point(110, 109)) 'MEAS
    LcdImage(211) = New Symbol(My.Resources._1N_Off, My.Resources._1N_On, New Point(10, 164)) '單位
    LcdImage(214) = New Symbol(My.Resources._6F_Off, My.Resources._6F_On, New Point(152, 109)) 'MEAS
    LcdImage(218) = New Symbol(My.Resources.Left_Off, My.Resources.Left_On, New Point(99, 87)) 'Left
    LcdImage(219) = New Symbol(My.Resources._6F_Off, My.Resources._6F_On, New Point(79, 109)) 'MEAS
    LcdImage(220) = New Symbol(My.Resources._6F_Off, My.Resources._6F_On, New Point(37, 109)) 'MEAS
    LcdImage(221) = New Symbol(My.Resources._6F_Off, My.Resources._6F_On, New Point(7, 109)) 'MEAS
    LcdImage(222) = New Symbol(My.Resources.Stop_Off, My.Resources.Stop_On, New Point(81, 92)) 'STORAGE
    LcdImage(223) = New Symbol(My.Resources._1D_Off, My.Resources._1D_On, New Point(10, 164)) '單位
    LcdImage(224) = New Symbol(My.Resources.BEG_Off, My.Resources.BEG_On, New Point(12, 200)) 'BEG
    LcdImage(227) = New Symbol(My.Resources._1F_Off, My.Resources._1F_On, New Point(33, 164)) '單位
    LcdImage(228) = New Symbol(My.Resources._1E_Off, My.Resources._1E_On, New Point(33, 164)) '單位
    LcdImage(230) = New Symbol(My.Resources._1F_Off, My.Resources._1F_On, New Point(79, 164)) '單位
    LcdImage(231) = New Symbol(My.Resources._1E_Off, My.Resources._1E_On, New Point(79, 164)) '單位
    LcdImage(232) = New Symbol(My.Resources._1F_Off, My.Resources._1F_On, New Point(56, 164)) '單位
    LcdImage(233) = New Symbol(My.Resources._1E_Off, My.Resources._1E_On, New Point(56, 164)) '單位
    LcdImage(234) = New Symbol(My.Resources._1E_Off, My.Resources._1E_On, New Point(102, 164)) '單位
    LcdImage(235) = New Symbol(My.Resources._1F_Off, My.Resources._1F_On, New Point(102, 164)) '單位
    LcdImage(236) = New Symbol(My.Resources._6A_Off, My.Resources._6A_On, New Point(187, 109)) 'SYN
    LcdImage(241) = New Symbol(My.Resources.USB_Off, My.Resources.USB_On, New Point(212, 90)) 'USB
    LcdImage(242) = New Symbol(My.Resources._6A_Off, My.Resources._6A_On, New Point(110, 109)) 'SYN
    LcdImage(243) = New Symbol(My.Resources._1F_Off, My.Resources._1F_On, New Point(10, 164)) '單位
    LcdImage(246) = New Symbol(My.Resources._6A_Off, My.Resources._6A_On, New Point(152, 109)) 'SYN
    LcdImage(250) = New Symbol(My.Resources.L_Off, My.Resources.L_On, New Point(190, 87)) 'L
    LcdImage(251) = New Symbol(My.Resources._6A_Off, My.Resources._6A_On, New Point(79, 109)) 'SYN
    LcdImage(252) = New Symbol(My.Resources._6A_Off, My.Resources._6A_On, New Point(37, 109)) 'SYN
    LcdImage(253) = New Symbol(My.Resources._6A_Off, My.Resources._6A_On, New Point(7, 109)) 'SYN
    LcdImage(255) = New Symbol(My.Resources._1E_Off, My.Resources._1E_On, New Point(10, 164)) '單位
  End Sub

#End Region

  ''' <summary>
  ''' Transparency colour for the key bitmaps, handed to the button set.
  ''' </summary>
  Private Shared TransparentCOLOR_BUTTON As Color = Color.FromArgb(255, 255, 255)
  Private MeterButton As Selverix.Devices.Button '按鈕
  Private Const KeyPosOffset As Integer = -20
  ''' <summary>
  ''' One up/down bitmap pair and position per key, in MeterKey order. Reordering these entries
  ''' would no longer match that enum.
  ''' </summary>
  Private Shared ReadOnly ButtonImage As Symbol() = New Symbol(9) {
                            New Symbol(My.Resources.POWER_KeyUp, My.Resources.POWER_KeyDown, New Point(284, 18)), _
                            New Symbol(My.Resources.SET_KeyUp, My.Resources.SET_KeyDown, New Point(451, 246)), _
                            New Symbol(My.Resources.REC_KeyUp, My.Resources.REC_KeyDown, New Point(451, 18)), _
                            New Symbol(My.Resources.ENTER_KeyUp, My.Resources.ENTER_KeyDown, New Point(372, 117)), _
                            New Symbol(My.Resources.STOP_KeyUp, My.Resources.STOP_KeyDown, New Point(368, 246)), _
                            New Symbol(My.Resources.UP_KeyUp, My.Resources.UP_KeyDown, New Point(364, 59)), _
                            New Symbol(My.Resources.DOWN_KeyUp, My.Resources.DOWN_KeyDown, New Point(364, 188)), _
                            New Symbol(My.Resources.GO_KeyUp, My.Resources.GO_KeyDown, New Point(284, 246)), _
                            New Symbol(My.Resources.LEFT_KeyUp, My.Resources.LEFT_KeyDown, New Point(314, 108)), _
                            New Symbol(My.Resources.RIGHT_KeyUp, My.Resources.RIGHT_KeyDown, New Point(443, 108))}

#Region "Status"
  ''' <summary>
  ''' The checks run in priority order, so an active connect search hides any download in progress,
  ''' and a sound download hides a noise download. The result is Normal only when none of the three
  ''' is active.
  ''' </summary>
  Private ReadOnly Property Status() As MyStatus
    Get
      ' Connecter is Nothing outside a search, because EndConnect clears it, so the null test must
      ' come first.
      If Connecter IsNot Nothing AndAlso Connecter.Enabled Then
        Return MyStatus.Connecting
      ElseIf SoundDatasetsGetter.IsDownloading Then
        Return MyStatus.DownloadingSoundData
      ElseIf NoiseDatasetsGetter.IsDownloading Then
        Return MyStatus.DownloadingNoiseData
      Else
        Return MyStatus.Normal
      End If
    End Get
  End Property

  ''' <summary>
  ''' True exactly when Status is Normal. IsBusy is its opposite.
  ''' </summary>
  Private ReadOnly Property IsReady() As Object
    Get
      Return Status = MyStatus.Normal
    End Get
  End Property

  Private ReadOnly Property IsBusy() As Object
    Get
      Return Status <> MyStatus.Normal
    End Get
  End Property

  ''' <summary>
  ''' Unlike Meter.IsOnline, this reads the protocol's own flag and gives False when Meter or its
  ''' Protocol is Nothing, instead of throwing.
  ''' </summary>
  Private ReadOnly Property IsOnline() As Boolean
    Get
      If Meter Is Nothing OrElse Meter.Protocol Is Nothing Then
        Return False
      Else
        Return Meter.Protocol.IsOnline
      End If
    End Get
  End Property
#End Region

#Region "Status bar"
  ''' <summary>
  ''' Writes the port label from the protocol's state: red "No COM" when the port is closed, or the
  ''' port name in black when it is open.
  ''' </summary>
  Private Sub ShowStatusBAR_PortStatus()
    ' Starts empty, so any other communication status leaves the label blank.
    Dim portText As String = ""
    Dim portColor As Color

    Select Case Meter.Protocol.CommunicationStatus
      Case CommunicationStatus.Closed
        portText = "No COM"
        portColor = Color.Red
      Case CommunicationStatus.Opened
        portText = Meter.Protocol.PortName
        portColor = Color.Black
    End Select

    With PortStatusToolStripStatusLabel
      .Text = portText
      .ForeColor = portColor
    End With
  End Sub

  ''' <summary>
  ''' Used for progress text, such as the search message, which EndConnect and Protocol_Offline
  ''' clear back to "".
  ''' </summary>
  Private Sub ShowStatusBAR_Message(ByVal Message As String)
    MessageToolStripStatusLabel.Text = Message
  End Sub

  Private Sub ShowStatusBAR_DateTime(ByVal DateTime As String)
    DateTimeToolStripStatusLabel.Text = DateTime
  End Sub

  ''' <summary>
  ''' The sound log counter is visible only while the meter is online and reports SLM support.
  ''' Otherwise it is hidden, so meters without that feature never show it.
  ''' </summary>
  Private Sub ShowStatusBAR_SlmRecordCount()
    If Meter.IsOnline AndAlso Meter.Information.SLMEnabled Then
      Dim countText As String = ""
      ' Count over capacity, for example "12/500", comes from the last DeviceInformation stored in
      ' Meter.Information. When the protocol itself is not online, "-/-" is shown in its place.
      If Meter.Protocol.IsOnline Then
        countText = String.Format("{0}/{1}", Meter.Information.SlmCount, Meter.Information.SlmCapacity)
      Else
        countText = "-/-"
      End If
      SoundLogCountToolStripStatusLabel.Text = countText
      SoundLogCountToolStripStatusLabel.Visible = True
    Else
      SoundLogCountToolStripStatusLabel.Visible = False
    End If
  End Sub

  ''' <summary>
  ''' Same pattern as the sound log counter, but without the SLM check, so it shows whenever the
  ''' meter is online.
  ''' </summary>
  Private Sub ShowStatusBAR_NdmRecordCount()
    If Meter.IsOnline Then
      Dim countText As String = ""
      If Meter.Protocol.IsOnline Then
        countText = String.Format("{0}/{1}", Meter.Information.NdmCount, Meter.Information.NdmCapacity)
      Else
        countText = "-/-"
      End If
      NoiseLogCountToolStripStatusLabel.Text = countText
      NoiseLogCountToolStripStatusLabel.Visible = True
    Else
      NoiseLogCountToolStripStatusLabel.Visible = False
    End If
  End Sub

  ''' <summary>
  ''' Builds the clock text for the status bar. The pattern gives the culture's short date followed
  ''' by a 24-hour time.
  ''' </summary>
  Private Sub ShowMeterDateTime(ByVal dateTime As Date)
    Dim dateTimeText As String = String.Format("{0:d} {0:HH:mm:ss}", dateTime)

    ' During auto recording the record index is appended. Index 12 gives "<date> 14:03:07 - #12",
    ' and any index at or above AutoRecord.Max gives "- #MAX".
    If IsAutoRecordActive Then
      Dim indexText As String
      If AutoStore.Index >= Communication.AutoRecord.Max Then
        indexText = "MAX"
      Else
        indexText = CStr(AutoStore.Index)
      End If
      dateTimeText = String.Format("{0} - #{1}", dateTimeText, indexText)
    End If

    ShowStatusBAR_DateTime(dateTimeText)
  End Sub
#End Region

#Region "Tools bar"
  ''' <summary>
  ''' Recomputes every command's enabled state from IsOnline, Meter.Information, IsAutoRecordActive
  ''' and Status. It is called after any change to these, including Load, connect, online, offline,
  ''' device information and recording start and stop.
  ''' </summary>
  Public Sub CheckToolsBAR_ALL()
    OpenEnabled = True
    PrintEnabled = True
    ' Every Meter.Information read here sits behind an IsOnline test joined by AndAlso, so the
    ' meter information is read only while online.
    ViewSoundChartEnabled = IsOnline AndAlso Meter.Information.SLMEnabled
    ViewNoiseChartEnabled = IsOnline
    OptionsEnabled = IsOnline
    UserInformationEnabled = True
    ' Start and Stop exclude each other: Start needs no active recording, and Stop needs one.
    StartLoggingEnabled = IsOnline AndAlso Meter.Information.SLMEnabled AndAlso Not IsAutoRecordActive
    StopLoggingEnabled = IsAutoRecordActive
    ' A download needs at least one stored record of its kind. For example, online with SLM,
    ' SlmCount 0 and NdmCount 3 enables the noise download and Erase, but not the sound download.
    DownloadSoundDatasetsEnabled = IsOnline AndAlso Meter.Information.SLMEnabled AndAlso Meter.Information.SlmCount > 0
    DownloadNoiseDatasetsEnabled = IsOnline AndAlso Meter.Information.NdmCount > 0
    EraseEnabled = IsOnline AndAlso (Meter.Information.SlmCount > 0 OrElse Meter.Information.NdmCount > 0)
    SoundLogCountToolStripStatusLabel.Enabled = IsOnline AndAlso Meter.Information.SLMEnabled
    NoiseLogCountToolStripStatusLabel.Enabled = IsOnline
    ' Connect stays available except while a search is running, so a new search can replace a
    ' finished or idle one.
    ConnectEnabled = Not (Status = MyStatus.Connecting)
  End Sub

  ''' <summary>
  ''' Each of these paired properties reads its state from one menu item, and the setter writes to
  ''' the toolbar button and both menu items. All three therefore stay equal as long as they are
  ''' only changed through the property.
  ''' </summary>
  Private Property OpenEnabled() As Boolean
    Get
      Return OpenToolStripMenuItem.Enabled
    End Get
    Set(ByVal value As Boolean)
      OpenToolStripButton.Enabled = value
      OpenToolStripMenuItem.Enabled = value
      Open2ToolStripMenuItem.Enabled = value
    End Set
  End Property

  Private Property PrintEnabled() As Boolean
    Get
      Return PrintToolStripMenuItem.Enabled
    End Get
    Set(ByVal value As Boolean)
      PrintToolStripMenuItem.Enabled = value
      Print2ToolStripMenuItem.Enabled = value
      PrintToolStripButton.Enabled = value
    End Set
  End Property

  Private Property ViewSoundChartEnabled() As Boolean
    Get
      Return ViewSoundChartToolStripMenuItem.Enabled
    End Get
    Set(ByVal value As Boolean)
      ViewSoundChartToolStripButton.Enabled = value
      ViewSoundChartToolStripMenuItem.Enabled = value
      ViewSoundChart2ToolStripMenuItem.Enabled = value
    End Set
  End Property

  Private Property ViewNoiseChartEnabled() As Boolean
    Get
      Return ViewNoiseChartToolStripMenuItem.Enabled
    End Get
    Set(ByVal value As Boolean)
      ViewNoiseChartToolStripButton.Enabled = value
      ViewNoiseChartToolStripMenuItem.Enabled = value
      ViewNoiseChart2ToolStripMenuItem.Enabled = value
    End Set
  End Property

  Private Property OptionsEnabled() As Boolean
    Get
      Return OptionsToolStripMenuItem.Enabled
    End Get
    Set(ByVal value As Boolean)
      OptionsToolStripButton.Enabled = value
      OptionsToolStripMenuItem.Enabled = value
      Options2ToolStripMenuItem.Enabled = value
    End Set
  End Property

  Private Property UserInformationEnabled() As Boolean
    Get
      Return UserInformationToolStripMenuItem.Enabled
    End Get
    Set(ByVal value As Boolean)
      UserInformationToolStripMenuItem.Enabled = value
      UserInformation2ToolStripMenuItem.Enabled = value
    End Set
  End Property

  Private Property StartLoggingEnabled() As Boolean
    Get
      Return StartRecordingToolStripMenuItem.Enabled
    End Get
    Set(ByVal value As Boolean)
      StartRecordingToolStripButton.Enabled = value
      StartRecordingToolStripMenuItem.Enabled = value
      StartRecording2ToolStripMenuItem.Enabled = value
    End Set
  End Property

  Private Property StopLoggingEnabled() As Boolean
    Get
      Return StopRecordingToolStripMenuItem.Enabled
    End Get
    Set(ByVal value As Boolean)
      StopRecordingToolStripButton.Enabled = value
      StopRecordingToolStripMenuItem.Enabled = value
      StopRecording2ToolStripMenuItem.Enabled = value
    End Set
  End Property

  Private Property UploadEnabled() As Boolean
    Get
      Return UploadRecordsToolStripMenuItem.Enabled
    End Get
    Set(ByVal value As Boolean)
      UploadRecordsToolStripButton.Enabled = value
      UploadRecordsToolStripMenuItem.Enabled = value
      Upload2ToolStripMenuItem.Enabled = value
    End Set
  End Property

  Private Property DownloadSoundDatasetsEnabled() As Boolean
    Get
      Return DownloadSoundDatasetsToolStripMenuItem.Enabled
    End Get
    Set(ByVal value As Boolean)
      DownloadSoundDatasetsToolStripButton.Enabled = value
      DownloadSoundDatasetsToolStripMenuItem.Enabled = value
      DownloadSoundDatasets2ToolStripMenuItem.Enabled = value
    End Set
  End Property

  Private Property DownloadNoiseDatasetsEnabled() As Boolean
    Get
      Return DownloadNoiseDatasetsToolStripMenuItem.Enabled
    End Get
    Set(ByVal value As Boolean)
      DownloadNoiseDatasetsToolStripButton.Enabled = value
      DownloadNoiseDatasetsToolStripMenuItem.Enabled = value
      DownloadNoiseDatasets2ToolStripMenuItem.Enabled = value
    End Set
  End Property

  Private Property EraseEnabled() As Boolean
    Get
      Return EraseToolStripMenuItem.Enabled
    End Get
    Set(ByVal value As Boolean)
      EraseToolStripButton.Enabled = value
      EraseToolStripMenuItem.Enabled = value
      Erase2ToolStripMenuItem.Enabled = value
    End Set
  End Property

  Private Property ConnectEnabled() As Boolean
    Get
      Return ConnectToolStripMenuItem.Enabled
    End Get
    Set(ByVal value As Boolean)
      ConnectToolStripButton.Enabled = value
      ConnectToolStripMenuItem.Enabled = value
      Connect2ToolStripMenuItem.Enabled = value
    End Set
  End Property
#End Region

  ''' <summary>
  ''' Sizes the form to fit the meter bitmap, shows it, and attaches the LCD and button overlays to
  ''' the picture box. MainForm_Load calls it before the form is placed.
  ''' </summary>
  Private Sub InitMeterGraphics()
    Dim width As Integer = Me.Width
    Dim height As Integer = Me.Height

    ' The form grows by the panel's shortfall. With a panel 500 wide and a bitmap 540 wide, the
    ' width gains 40. The form never shrinks here.
    If ClientPanel.Width < My.Resources.Meter.Width Then
      width += My.Resources.Meter.Width - ClientPanel.Width
    End If

    If ClientPanel.Height < My.Resources.Meter.Height Then
      height += My.Resources.Meter.Height - ClientPanel.Height
    End If

    ' Assigns Size only when something changed, so no resize happens when the panel already fits.
    If Me.Width <> width OrElse Me.Height <> height Then
      Me.Size = New Size(width, height)
    End If


    Dim bmp As Bitmap = My.Resources.Meter
    ' Makes the picture box show the form behind those pixels instead of that colour.
    bmp.MakeTransparent(TransparentCOLOR_METER)
    MeterPictureBox.Image = bmp

    '將 Meter 置中
    MeterPictureBox.Location = New Point( _
      (ClientPanel.Width - MeterPictureBox.Width) \ 2, _
      (ClientPanel.Height - MeterPictureBox.Height) \ 2)


    '初始化 LCD
    MeterLCD = New Selverix.Devices.Display(MeterPictureBox, Meter.Protocol, LcdImage, TransparentCOLOR_LCD)

    '初始化 MeterButton
    MeterButton = New Selverix.Devices.Button(MeterPictureBox, ButtonImage, TransparentCOLOR_BUTTON)
    ' Attaches KeyChanged only after MeterButton exists. The helper skips attaching when it is
    ' Nothing.
    AddHandlerToMeterButton()
  End Sub

  ''' <summary>
  ''' In graphic mode, moving the pointer onto the meter switches the form to the borderless look.
  ''' </summary>
  Private Sub MeterPictureBox_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MeterPictureBox.MouseEnter
    If GraphicModeToolStripMenuItem.Checked Then
      ShowForm_GraphicMode()
    End If
  End Sub

  ''' <summary>
  ''' Both this and the deactivate handler call ComplexButtonUp on the button set when focus goes to
  ''' the menu or leaves the form.
  ''' </summary>
  Private Sub MenuStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked
    MeterButton.ComplexButtonUp()
  End Sub

  Private Sub MainForm_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStrip1.GotFocus, Me.Deactivate
    MeterButton.ComplexButtonUp()
  End Sub

  ''' <summary>
  ''' Returns to the normal look only when the pointer leaves across the picture's top edge, where Y
  ''' in picture coordinates is zero or less. Leaving through the other sides keeps graphic mode.
  ''' </summary>
  Private Sub MeterPictureBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MeterPictureBox.MouseLeave

    If MeterPictureBox.PointToClient(MousePosition).Y <= 0 Then
      ShowForm_NormalMode()
    End If
  End Sub

  ''' <summary>
  ''' Removing before adding means repeated calls leave exactly one subscription, because
  ''' RemoveHandler of an absent delegate does nothing. The other AddHandlerTo helpers follow the
  ''' same rule.
  ''' </summary>
  Private Sub AddHandlerToMeterButton()
    RemoveHandlerFromMeterButton()

    If MeterButton IsNot Nothing Then
      AddHandler MeterButton.KeyChanged, AddressOf MeterButton_KeyChanged
    End If
  End Sub

  Private Sub RemoveHandlerFromMeterButton()
    If MeterButton IsNot Nothing Then
      RemoveHandler MeterButton.KeyChanged, AddressOf MeterButton_KeyChanged
    End If
  End Sub

  ''' <summary>
  ''' Forwards the pictured key state to the meter, and only while it is online. Key changes while
  ''' offline are dropped.
  ''' </summary>
  Private Sub MeterButton_KeyChanged(ByVal sender As System.Object, ByVal e As Selverix.Devices.ButtonEventArgs)
    If Meter.IsOnline Then
      ' Two-element array, since its upper bound is 1. CopyTo throws if KeyStatus holds more than
      ' two bytes, and a shorter one leaves the rest as zero.
      Dim keyStatus(1) As Byte
      e.KeyStatus.CopyTo(keyStatus, 0)
      Meter.Protocol.SendRequest(New SendKeyStatusRequest(keyStatus))
    End If
  End Sub

  ''' <summary>
  ''' Wires the protocol's events to this form. Both report events share one handler, and the erase
  ''' response leads to a fresh device-information query, which in turn refreshes the counts.
  ''' </summary>
  Private Sub AddHandlerToProtocol()

    RemoveHandlerFromProtocol()

    If Meter.Protocol IsNot Nothing Then
      AddHandler Meter.Protocol.Online, AddressOf Protocol_Online
      AddHandler Meter.Protocol.Offline, AddressOf Protocol_Offline
      AddHandler Meter.Protocol.ReportNowSoundDataset, AddressOf Protocol_ReceiveReport
      AddHandler Meter.Protocol.ReportDisplayData, AddressOf Protocol_ReceiveReport
      AddHandler Meter.Protocol.ResponseDeviceInformation, AddressOf Protocol_ResponseDeviceInformation
      AddHandler Meter.Protocol.ResponseNowSoundDataset, AddressOf Protocol_ResponseNowSoundData
      AddHandler Meter.Protocol.ResponseEraseMeterData, AddressOf Protocol_ResponseEraseMeterData
    End If
  End Sub

  Private Sub RemoveHandlerFromProtocol()
    If Meter.Protocol IsNot Nothing Then
      RemoveHandler Meter.Protocol.Online, AddressOf Protocol_Online
      RemoveHandler Meter.Protocol.Offline, AddressOf Protocol_Offline
      RemoveHandler Meter.Protocol.ReportNowSoundDataset, AddressOf Protocol_ReceiveReport
      RemoveHandler Meter.Protocol.ReportDisplayData, AddressOf Protocol_ReceiveReport
      RemoveHandler Meter.Protocol.ResponseDeviceInformation, AddressOf Protocol_ResponseDeviceInformation
      RemoveHandler Meter.Protocol.ResponseNowSoundDataset, AddressOf Protocol_ResponseNowSoundData
      RemoveHandler Meter.Protocol.ResponseEraseMeterData, AddressOf Protocol_ResponseEraseMeterData
    End If
  End Sub

  ''' <summary>
  ''' Protocol events can arrive off the UI thread, so all work on controls and settings is
  ''' marshalled to the form's thread.
  ''' </summary>
  Private Sub Protocol_Online(ByVal sender As Object, ByVal e As EventArgs)
    ControlHelper.UIThread(Me, Sub()
                                 QueryMeterDataTimer.Start()
                                 ' Remembers the working port, so the next connect from Shown or
                                 ' the Connect command tries it first.
                                 My.Settings.PortName = Meter.Protocol.PortName
                                 ShowStatusBAR_PortStatus()
                                 ShowStatusBAR_SlmRecordCount()
                                 ShowStatusBAR_NdmRecordCount()
                                 CheckToolsBAR_ALL()
                               End Sub)
  End Sub

  ''' <summary>
  ''' Tears down the online state: stops polling, clears the status text and refreshes the commands.
  ''' </summary>
  Private Sub Protocol_Offline(ByVal sender As Object, ByVal e As EventArgs)
    ControlHelper.UIThread(Me, Sub()
                                 ' Snapshots the current ports, so the port monitor treats only
                                 ' ports that appear after this moment as new.
                                 MonitoredPorts = SerialPort.GetPortNames()
                                 QueryMeterDataTimer.Stop()
                                 ShowStatusBAR_PortStatus()
                                 ShowStatusBAR_SlmRecordCount()
                                 ShowStatusBAR_NdmRecordCount()
                                 ShowStatusBAR_Message("")
                                 ShowStatusBAR_DateTime("")
                                 CheckToolsBAR_ALL()

                                 ' Status still reports the download that was running, because its
                                 ' helper is still active. The user is told that the download
                                 ' failed.
                                 Select Case Status
                                   Case MyStatus.DownloadingSoundData
                                     MsgBox(Selverix.Text.DownloadError, MsgBoxStyle.Critical, Selverix.Devices.Text.DownloadSoundDatasets)
                                   Case MyStatus.DownloadingNoiseData
                                     MsgBox(Selverix.Text.DownloadError, MsgBoxStyle.Critical, Selverix.Devices.Text.DownloadNoiseDatasets)
                                 End Select
                               End Sub)
  End Sub

  ''' <summary>
  ''' Answers each report with a request to set QuietMode.None, sent on the protocol that raised the
  ''' event. Nothing on the UI is touched, so no marshalling is needed.
  ''' </summary>
  Private Sub Protocol_ReceiveReport(ByVal sender As Object, ByVal e As ResponseEventArgs)
    DirectCast(sender, Selverix.Devices.Communication.Protocol).SendRequest(New SetQuietModeRequest(QuietMode.None))
  End Sub

  ''' <summary>
  ''' The dataset is cloned before it is read. The status bar then shows the meter's clock from
  ''' the dataset's time, and only when IsUseful is true.
  ''' </summary>
  Private Sub Protocol_ResponseNowSoundData(ByVal sender As Object, ByVal e As ResponseEventArgs)
    ControlHelper.UIThread(Me, Sub()
                                 Dim ds As SoundLevelDataset = CType(DirectCast(e.Response, NowSoundDatasetResponse).NowSoundDataset.Clone(), SoundLevelDataset)
                                 If ds.IsUseful Then
                                   ShowMeterDateTime(ds.DateTime)
                                 End If
                               End Sub)
  End Sub

  ''' <summary>
  ''' The response is cast on the event's thread. Storing it and refreshing the toolbar and counters
  ''' happen on the UI thread, so the counters always reflect the newest information.
  ''' </summary>
  Private Sub Protocol_ResponseDeviceInformation(ByVal sender As Object, ByVal e As ResponseEventArgs)
    Dim response As DeviceInformationResponse = CType(e.Response, DeviceInformationResponse)
    ControlHelper.UIThread(Me,
             Sub()
               Meter.Information = response.DeviceInformation
               CheckToolsBAR_ALL()
               ShowStatusBAR_SlmRecordCount()
               ShowStatusBAR_NdmRecordCount()
             End Sub)

  End Sub

  ''' <summary>
  ''' After an erase completes, the meter is asked for its device information again. The resulting
  ''' response runs Protocol_ResponseDeviceInformation, which updates the counts and disables the
  ''' downloads and Erase once they reach zero.
  ''' </summary>
  Private Sub Protocol_ResponseEraseMeterData(ByVal sender As Object, ByVal e As ResponseEventArgs)
    DirectCast(sender, Selverix.Devices.Communication.Protocol).SendRequest(New Request(RequestCommand.QueryDeviceInformation))
  End Sub

  ''' <summary>
  ''' Called during closing, so no protocol or key events reach a form that is shutting down.
  ''' </summary>
  Private Sub RemoveAllHandlers()
    RemoveHandlerFromProtocol()
    RemoveHandlerFromMeterButton()
  End Sub

  ''' <summary>
  ''' Graphics are set up first because they may resize the form, and centring needs the final size.
  ''' Handlers are attached before the first connect, which waits for Shown.
  ''' </summary>
  Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    InitMeterGraphics()

    ' Centres the form on the screen first. A saved location then takes over if one was stored.
    Me.Location = New Point( _
      (My.Computer.Screen.Bounds.Width - Me.Width) \ 2, _
      (My.Computer.Screen.Bounds.Height - Me.Height) \ 2)

    ' The title gains "(M)" when the ManufactureMode setting is on.
    Dim programName As String = "R8086 Noise Dosimeter"

    If My.Settings.ManufactureMode Then
      programName &= "(M)"
    End If

    Me.Text = programName

    ' A negative X counts as "no saved location", and in that case the centred position is kept.
    If My.Settings.MainFormLocation.X >= 0 Then
      Me.Location = My.Settings.MainFormLocation
    End If

    ' The toolbar gets its offline state before any protocol event can arrive.
    CheckToolsBAR_ALL()
    AddHandlerToProtocol()
  End Sub

  ''' <summary>
  ''' Under Mono the window's thread is known only once it is shown, so the protocol's first
  ''' events find their way to it only from then on.
  ''' </summary>
  Private Sub MainForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
    ConnectDevice(My.Settings.PortName)
  End Sub

  ''' <summary>
  ''' Stops both timers first, so no tick starts a connect or a query during teardown. Then it
  ''' cancels whichever activity Status reports and releases the helpers.
  ''' </summary>
  Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    MonitorPortTimer.Stop()
    QueryMeterDataTimer.Stop()
    RemoveAllHandlers()

    ' Only one of these branches runs, following Status priority. Auto recording is not part of
    ' Status, so it is checked on its own below.
    Select Case Status
      Case MyStatus.Connecting
        Disconnect()
      Case MyStatus.DownloadingSoundData
        SoundDatasetsGetter.StopDownloadSoundData()
      Case MyStatus.DownloadingNoiseData
        NoiseDatasetsGetter.StopDownloadNoiseData()
    End Select

    ' MeterLCD and MeterButton are created in InitMeterGraphics during Load and are disposed here.
    MeterLCD.Dispose()
    MeterButton.Dispose()
    If AutoStore IsNot Nothing AndAlso AutoStore.Enabled Then
      StopAutoRecord()
    End If

    ' The meter is disposed last, after everything that uses its protocol has been stopped.
    Meter.Dispose()
    ' Processes pending window messages before the form goes away.
    Application.DoEvents()
  End Sub

  ''' <summary>
  ''' ResizeEnd is also raised when a drag-move ends, so the saved location follows the window, and
  ''' MainForm_Load restores it.
  ''' </summary>
  Private Sub MainForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
    My.Settings.MainFormLocation = Me.Location
  End Sub

  ''' <summary>
  ''' Polling tick, started by Protocol_Online and stopped when offline or closing.
  ''' </summary>
  Private Sub QueryMeterDataTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueryMeterDataTimer.Tick
    If Meter.IsOnline Then
      ' Each query is sent only if the same command is not still pending. A slow meter therefore
      ' never has more than one of each query outstanding.
      If Not Meter.Protocol.IsSendingRequest(RequestCommand.QueryInstantSoundData) Then
        Meter.Protocol.SendRequest(New Request(RequestCommand.QueryInstantSoundData))
      End If

      If Not Meter.Protocol.IsSendingRequest(RequestCommand.QueryMeterStatus) Then
        Meter.Protocol.SendRequest(New Request(RequestCommand.QueryMeterStatus))
      End If
    End If

  End Sub


  ''' <summary>
  ''' Opens saved sound datasets through SoundDatasetsGetter. It needs no connection, so these
  ''' commands stay enabled.
  ''' </summary>
  Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click, OpenToolStripMenuItem.Click, Open2ToolStripMenuItem.Click
    SoundDatasetsGetter.OpenSoundDatasets(Me)
  End Sub

  ''' <summary>
  ''' These print commands call NoiseDatasetsGetter.OpenNoiseDatasets with this form.
  ''' </summary>
  Private Sub PrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintToolStripButton.Click, PrintToolStripMenuItem.Click, Print2ToolStripMenuItem.Click
    NoiseDatasetsGetter.OpenNoiseDatasets(Me)
  End Sub

  Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click, Exit2ToolStripMenuItem.Click
    Me.Close()
  End Sub

#Region "View Realtime Sound Chart"

  ''' <summary>
  ''' Non-Nothing only while the live sound chart is open. The menu item's CheckedChanged sets it,
  ''' and the chart's FormClosed handler clears it.
  ''' </summary>
  Public RealtimeSoundGraphForm As SoundDataGraphForm

  ''' <summary>
  ''' The three check items mirror each other. Setting Checked on another item raises that item's
  ''' CheckedChanged only if its value changes, so a click on the toolbar button reaches the main
  ''' menu item's branch, and only that branch opens or closes the chart.
  ''' </summary>
  Private Sub ViewSoundGraphToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewSoundChartToolStripMenuItem.CheckedChanged, ViewSoundChartToolStripButton.CheckedChanged, ViewSoundChart2ToolStripMenuItem.CheckedChanged
    Dim isChecked As Boolean = CBool(sender.Checked)

    ViewSoundChartToolStripMenuItem.Checked = isChecked 'menu
    ViewSoundChart2ToolStripMenuItem.Checked = isChecked 'menu
    ViewSoundChartToolStripButton.Checked = isChecked 'toolbar

    ' For example, checking the toolbar button sets the menu item to True, and the menu item's own
    ' event then creates the chart. The outer call finds that its sender is not the menu item and
    ' does nothing more.
    If sender Is ViewSoundChartToolStripMenuItem Then
      ViewSoundChart2ToolStripMenuItem.Checked = ViewSoundChartToolStripMenuItem.Checked
      ViewSoundChartToolStripButton.Checked = ViewSoundChartToolStripMenuItem.Checked

      If ViewSoundChartToolStripMenuItem.Checked Then
        ' The Nothing test keeps a second check from opening a second chart.
        If RealtimeSoundGraphForm Is Nothing Then
          RealtimeSoundGraphForm = New SoundDataGraphForm()
          AddHandlerToRealtimeSoundGraphForm()
          With RealtimeSoundGraphForm
            ' In live mode the chart's zoom, drag and print buttons and its tool strip are hidden.
            .ZoomToolStripButton.Visible = False
            .DragToolStripButton.Visible = False
            .PrintPreviewToolStripButton.Visible = False
            .PrintSetupToolStripButton.Visible = False
            .PrintToolStripButton.Visible = False
            .ToolStrip1.Visible = False
            ' The chart starts its live data from the protocol before it is shown, owned by this
            ' form.
            .BeginRealTimeSoundData(Meter.Protocol)
            .Show(Me)
          End With
        End If
      ElseIf RealtimeSoundGraphForm IsNot Nothing Then
        ' The closed handler is removed before Close, so closing from the menu does not run
        ' RealtimeSoundGraphForm_Closed.
        RemoveHandlerFromRealtimeSoundGraphForm()
        RealtimeSoundGraphForm.Close()
        RealtimeSoundGraphForm = Nothing
      End If
    End If
  End Sub

  Private Sub AddHandlerToRealtimeSoundGraphForm()

    RemoveHandlerFromRealtimeSoundGraphForm()

    If RealtimeSoundGraphForm IsNot Nothing Then
      AddHandler RealtimeSoundGraphForm.FormClosed, AddressOf RealtimeSoundGraphForm_Closed
    End If
  End Sub

  Private Sub RemoveHandlerFromRealtimeSoundGraphForm()
    If RealtimeSoundGraphForm IsNot Nothing Then
      RemoveHandler RealtimeSoundGraphForm.FormClosed, AddressOf RealtimeSoundGraphForm_Closed
    End If
  End Sub

  ''' <summary>
  ''' Runs when the user closes the chart window itself. The field is cleared before the menu item
  ''' is unchecked, so the CheckedChanged that follows finds no form and does not close it a second
  ''' time.
  ''' </summary>
  Private Sub RealtimeSoundGraphForm_Closed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
    RemoveHandlerFromRealtimeSoundGraphForm()
    RealtimeSoundGraphForm = Nothing

    If ViewSoundChartToolStripMenuItem.Checked Then
      ViewSoundChartToolStripMenuItem.Checked = False
    End If
  End Sub
#End Region

#Region "View Realtime Noise Chart"

  ''' <summary>
  ''' Non-Nothing only while the live noise chart is open. Its lifecycle is the same as the sound
  ''' chart's.
  ''' </summary>
  Private RealtimeNoiseGraphForm As NoiseDataGraphForm

  ''' <summary>
  ''' Same mirroring as the sound chart: only the main menu item's event opens or closes the chart,
  ''' and the other items reach it by changing its Checked value.
  ''' </summary>
  Private Sub ViewNoiseGraphToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewNoiseChartToolStripMenuItem.CheckedChanged, ViewNoiseChartToolStripButton.CheckedChanged, ViewNoiseChart2ToolStripMenuItem.CheckedChanged
    Dim isChecked As Boolean = CBool(sender.Checked)

    ViewNoiseChartToolStripMenuItem.Checked = isChecked 'menu
    ViewNoiseChart2ToolStripMenuItem.Checked = isChecked 'menu
    ViewNoiseChartToolStripButton.Checked = isChecked 'toolbar

    If sender Is ViewNoiseChartToolStripMenuItem Then
      ViewNoiseChart2ToolStripMenuItem.Checked = ViewNoiseChartToolStripMenuItem.Checked
      ViewNoiseChartToolStripButton.Checked = ViewNoiseChartToolStripMenuItem.Checked

      If ViewNoiseChartToolStripMenuItem.Checked Then
        If RealtimeNoiseGraphForm Is Nothing Then
          RealtimeNoiseGraphForm = New NoiseDataGraphForm()
          AddHandlerToRealtimeNoiseGraphForm()
          RealtimeNoiseGraphForm.BeginRealTimeNoiseData(Meter.Protocol)
          RealtimeNoiseGraphForm.Show(Me)
        End If
      ElseIf RealtimeNoiseGraphForm IsNot Nothing Then
        RemoveHandlerFromRealtimeNoiseGraphForm()
        RealtimeNoiseGraphForm.Close()
        RealtimeNoiseGraphForm = Nothing
      End If
    End If
  End Sub

  Private Sub AddHandlerToRealtimeNoiseGraphForm()
    RemoveHandlerFromRealtimeNoiseGraphForm()
    If RealtimeNoiseGraphForm IsNot Nothing Then
      AddHandler RealtimeNoiseGraphForm.FormClosed, AddressOf RealtimeNoiseGraphForm_Closed
    End If
  End Sub

  Private Sub RemoveHandlerFromRealtimeNoiseGraphForm()
    If RealtimeNoiseGraphForm IsNot Nothing Then
      RemoveHandler RealtimeNoiseGraphForm.FormClosed, AddressOf RealtimeNoiseGraphForm_Closed
    End If
  End Sub

  ''' <summary>
  ''' The extra Nothing test leaves the check state alone when the field has already been cleared.
  ''' </summary>
  Private Sub RealtimeNoiseGraphForm_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
    RemoveHandlerFromRealtimeNoiseGraphForm()
    If RealtimeNoiseGraphForm IsNot Nothing Then
      RealtimeNoiseGraphForm = Nothing
      If ViewNoiseChartToolStripMenuItem.Checked Then ViewNoiseChartToolStripMenuItem.Checked = False
    End If
  End Sub
#End Region

#Region "GraphicMode"
  ''' <summary>
  ''' Distance from the form's top-left to the client panel's screen origin. It is measured once, on
  ''' the first switch to graphic mode, and reused by both switches.
  ''' </summary>
  Private GraphicFormLocationOffset As Point

  ''' <summary>
  ''' Hides the menu, tool bar and status strips, removes the border and makes the back colour
  ''' transparent. The form is moved by the offset, so the meter stays at the same place on screen.
  ''' </summary>
  Private Sub ShowForm_GraphicMode()

    ' Already borderless means already in graphic mode, so repeated MouseEnter events do nothing.
    If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then Exit Sub

    Dim newLocation As Point

    ' (0,0) means the offset has not been measured yet. If the panel's origin is at (108,131) and
    ' the form is at (100,100), the offset becomes (8,31) and the form moves to (108,131).
    If GraphicFormLocationOffset.X = 0 AndAlso GraphicFormLocationOffset.Y = 0 Then
      Dim ptOnClientPanel As Point = ClientPanel.PointToScreen(New Point(0, 0))
      GraphicFormLocationOffset = New Point(ptOnClientPanel.X - Me.Location.X, ptOnClientPanel.Y - Me.Location.Y)
    End If

    newLocation = New Point(Me.Location.X + GraphicFormLocationOffset.X, Me.Location.Y + GraphicFormLocationOffset.Y)

    Me.SuspendLayout()
    MenuStrip1.Visible = False
    ToolStrip1.Visible = False
    TopStatusStrip.Visible = False
    BottomStatusStrip.Visible = False
    ' Areas painted in the form's back colour become see-through, leaving the meter bitmap
    ' floating on the desktop.
    Me.TransparencyKey = Me.BackColor
    Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
    Me.Location = newLocation
    Me.ResumeLayout()
  End Sub

  ''' <summary>
  ''' Reverses graphic mode by moving the form back by the same offset. With the numbers above,
  ''' (108,131) returns to (100,100).
  ''' </summary>
  Private Sub ShowForm_NormalMode()

    ' A bordered form is already in normal mode, so repeated calls do nothing.
    If Me.FormBorderStyle <> Windows.Forms.FormBorderStyle.None Then Exit Sub

    Dim newLocation As Point = New Point(Me.Location.X - GraphicFormLocationOffset.X, Me.Location.Y - GraphicFormLocationOffset.Y)

    Me.SuspendLayout()
    MenuStrip1.Visible = True
    ToolStrip1.Visible = True
    TopStatusStrip.Visible = True
    BottomStatusStrip.Visible = True
    Me.TransparencyKey = Nothing
    Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
    Me.Location = newLocation
    Me.ResumeLayout()
  End Sub

  ''' <summary>
  ''' Toggles the main item and copies the result to the second item, then applies the matching
  ''' look.
  ''' </summary>
  Private Sub GraphicModeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GraphicModeToolStripMenuItem.Click, GraphicMode2ToolStripMenuItem.Click
    Me.GraphicModeToolStripMenuItem.Checked = Not Me.GraphicModeToolStripMenuItem.Checked
    Me.GraphicMode2ToolStripMenuItem.Checked = Me.GraphicModeToolStripMenuItem.Checked

    If Me.GraphicModeToolStripMenuItem.Checked Then
      ShowForm_GraphicMode()
    Else
      ShowForm_NormalMode()
    End If
  End Sub

#End Region

  ''' <summary>
  ''' Calls NoiseDataListForm.GetUserInformation with this form.
  ''' </summary>
  Private Sub UserInformation2ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UserInformation2ToolStripMenuItem.Click, UserInformationToolStripMenuItem.Click
    NoiseDataListForm.GetUserInformation(Me)
  End Sub

#Region "Options dialog "
  ''' <summary>
  ''' Holds the options dialog only while it is shown, and is cleared after the dialog closes.
  ''' </summary>
  Private OptionsForm As OptionsForm
  Private Sub ShowOptions(ByVal owner As Form)

    ' Brings an already visible options dialog to the front instead of opening a second one.
    If OptionsForm IsNot Nothing AndAlso Not OptionsForm.IsDisposed AndAlso OptionsForm.Visible Then
      OptionsForm.Activate()
      Exit Sub
    End If

    ' The dialog is initialised with the meter and shown modally, so this call returns only after
    ' it closes. It is disposed right away.
    OptionsForm = New OptionsForm()
    OptionsForm.Initialize(Meter)
    OptionsForm.ShowDialog(owner)
    OptionsForm.Dispose()
    OptionsForm = Nothing
  End Sub

  Private Sub OptionsToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionsToolStripButton.Click, OptionsToolStripMenuItem.Click, Options2ToolStripMenuItem.Click
    ShowOptions(Me)
  End Sub
#End Region

  ''' <summary>
  ''' Asks for confirmation first. On Yes the erase request is sent, and its response leads to
  ''' refreshed counts through Protocol_ResponseEraseMeterData.
  ''' </summary>
  Private Sub EraseToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EraseToolStripButton.Click, EraseToolStripMenuItem.Click, Erase2ToolStripMenuItem.Click
    If MsgBox(Selverix.Text.EraseWarning, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, Selverix.Text.Erase) = MsgBoxResult.Yes Then
      Meter.Protocol.SendRequest(New Request(RequestCommand.EraseMeter))
    End If
  End Sub

  ''' <summary>
  ''' True only while an AutoRecord exists and is enabled. It controls the record index in the clock
  ''' text and the Start and Stop commands.
  ''' </summary>
  Public ReadOnly Property IsAutoRecordActive() As Boolean
    Get
      Return AutoStore IsNot Nothing AndAlso AutoStore.Enabled
    End Get
  End Property

  ''' <summary>
  ''' Set by StartAutoRecord and cleared by StopAutoRecord, which also detaches its events before
  ''' dropping it.
  ''' </summary>
  Friend AutoStore As Selverix.Devices.Communication.AutoRecord
  ''' <summary>
  ''' Starts periodic recording of sound datasets to a file in the configured folder. It does
  ''' nothing when no file name is returned.
  ''' </summary>
  Private Sub StartAutoRecord()

    Dim fileName As String = SoundLevelDataset.GetFileNameForSaveSoundDatasets(My.Settings.SoundDataSaveFolder)
    If Not String.IsNullOrEmpty(fileName) Then

      ' An interval of zero or less is replaced by one second and written back to the settings.
      If My.Settings.AutoStoreInterval.TotalSeconds <= 0 Then My.Settings.AutoStoreInterval = New TimeSpan(0, 0, 1)
      ' The interval is passed in whole seconds. CInt rounds, so 1.6 s becomes 2 and 2.5 s becomes
      ' 2.
      AutoStore = New Selverix.Devices.Communication.AutoRecord( _
                                                                Meter.Protocol, _
                                                                fileName, _
                                                                CInt(My.Settings.AutoStoreInterval.TotalSeconds) _
                                                              )
      ' Handlers are attached before Start, so an open error raised during start is still handled.
      AddHandlerToAutoStore()
      AutoStore.Start()
      ' Refreshes the commands, so Start turns off and Stop turns on.
      CheckToolsBAR_ALL()
    End If
  End Sub

  ''' <summary>
  ''' Safe to call with no recorder, as both error handlers and closing may do. The commands are
  ''' refreshed either way.
  ''' </summary>
  Private Sub StopAutoRecord()

    If AutoStore IsNot Nothing Then
      ' Events are detached before stopping, so stopping raises no error or recording event back
      ' here.
      RemoveHandlerFromAutoStore()
      AutoStore.Stop()
      AutoStore.Dispose()
      AutoStore = Nothing
    End If

    CheckToolsBAR_ALL()
  End Sub

  Private Sub AddHandlerToAutoStore()
    RemoveHandlerFromAutoStore()

    If AutoStore IsNot Nothing Then
      AddHandler AutoStore.OpenFileError, AddressOf AutoStore_OpenFileError
      AddHandler AutoStore.WriteFileError, AddressOf AutoStore_WriteFileError
      AddHandler AutoStore.Recording, AddressOf AutoStore_Recording
    End If
  End Sub

  Private Sub RemoveHandlerFromAutoStore()
    If AutoStore IsNot Nothing Then
      RemoveHandler AutoStore.OpenFileError, AddressOf AutoStore_OpenFileError
      RemoveHandler AutoStore.WriteFileError, AddressOf AutoStore_WriteFileError
      RemoveHandler AutoStore.Recording, AddressOf AutoStore_Recording
    End If
  End Sub

  ''' <summary>
  ''' A file error ends recording first, so the toolbar is correct before the message box blocks.
  ''' </summary>
  Private Sub AutoStore_OpenFileError(ByVal sender As Object, ByVal e As ErrorEventArgs)
    StopAutoRecord()
    MsgBox(e.Message, MsgBoxStyle.Critical, "Record")
  End Sub

  Private Sub AutoStore_WriteFileError(ByVal sender As Object, ByVal e As ErrorEventArgs)
    StopAutoRecord()
    MsgBox(e.Message, MsgBoxStyle.Critical, "Record")
  End Sub

  ''' <summary>
  ''' Each stored record updates the status-bar clock with the record's time and index.
  ''' </summary>
  Private Sub AutoStore_Recording(ByVal sender As Object, ByVal e As RecordEventArgs)
    ShowMeterDateTime(e.Dataset.DateTime)
  End Sub

  Private Sub StartRecordingToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartRecordingToolStripButton.Click, StartRecordingToolStripMenuItem.Click, StartRecording2ToolStripMenuItem.Click
    StartAutoRecord()
  End Sub

  Private Sub StopRecordingToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopRecordingToolStripButton.Click, StopRecordingToolStripMenuItem.Click, StopRecording2ToolStripMenuItem.Click
    StopAutoRecord()
  End Sub

  ''' <summary>
  ''' Hands the download to SoundDatasetsGetter. While it runs, Status reports DownloadingSoundData.
  ''' </summary>
  Private Sub DownloadSoundDatasetsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadSoundDatasetsToolStripButton.Click, DownloadSoundDatasetsToolStripMenuItem.Click, DownloadSoundDatasets2ToolStripMenuItem.Click
    SoundDatasetsGetter.DownloadSoundDatasets(Me, Meter.Protocol)
  End Sub

  Private Sub DownloadNoiseDatasetsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadNoiseDatasets2ToolStripMenuItem.Click, DownloadNoiseDatasetsToolStripButton.Click, DownloadNoiseDatasetsToolStripMenuItem.Click
    NoiseDatasetsGetter.DownloadNoiseDatasets(Me, Meter.Protocol)
  End Sub

#Region "Connect"
  ''' <summary>
  ''' Non-Nothing only during a search. Status reads its Enabled flag to report Connecting.
  ''' </summary>
  Private Connecter As Connecter
  ''' <summary>
  ''' The overloads fill in the defaults: an empty preferred port and Nothing for the list of ports
  ''' to check.
  ''' </summary>
  Private Sub ConnectDevice()
    ConnectDevice("", Nothing)
  End Sub

  Private Sub ConnectDevice(ByVal priorPort As String)
    ConnectDevice(priorPort, Nothing)
  End Sub

  Private Sub ConnectDevice(ByVal checkedPorts As String())
    ConnectDevice("", checkedPorts)
  End Sub

  ''' <summary>
  ''' Starts a new device search, replacing any running one. It ends in EndConnect, through either
  ''' DeviceConnected or DeviceNotFound.
  ''' </summary>
  Private Sub ConnectDevice(ByVal priorPort As String, ByVal checkedPorts As String())
    ' Stops port monitoring, so the monitor cannot start another search while this one runs.
    ' EndConnect restarts it.
    MonitorPortTimer.Stop()
    Me.Cursor = Cursors.WaitCursor
    CheckToolsBAR_ALL()
    ShowStatusBAR_Message(Selverix.Text.FindAndConnectDevice & "...")

    ' The old connecter's handlers are removed before it is disconnected, so its final events
    ' cannot call EndConnect for the new search.
    If Connecter IsNot Nothing Then
      RemoveHandlerFromConnecter()
      Connecter.Disconnect()
    End If

    ' The connecter gets the protocol, the ports to check and a QueryDeviceInformation request.
    ' Its DeviceConnected event later supplies the device information and the port name.
    Connecter = New Connecter( _
                                Meter.Protocol, _
                                checkedPorts, _
                                New Request(RequestCommand.QueryDeviceInformation) _
                              )

    AddHandlerToConnecter()
    ' The preferred port is passed to Connect, which is called last, after the handlers are
    ' attached.
    Connecter.Connect(priorPort)
  End Sub

  ''' <summary>
  ''' Cancels a running search only. It does not close an established connection.
  ''' </summary>
  Private Sub Disconnect()
    If Connecter IsNot Nothing AndAlso Connecter.Enabled Then
      Connecter.Disconnect()
    End If
  End Sub

  ''' <summary>
  ''' Common end of every search. It clears the connecter, so Status leaves Connecting, and takes a
  ''' fresh port snapshot before port monitoring resumes, so existing ports are not treated as new.
  ''' </summary>
  Private Sub EndConnect()
    Me.Cursor = Cursors.Default
    RemoveHandlerFromConnecter()
    Connecter = Nothing
    MonitoredPorts = System.IO.Ports.SerialPort.GetPortNames()
    MonitorPortTimer.Start()
    CheckToolsBAR_ALL()
    ShowStatusBAR_Message("")
  End Sub

  ''' <summary>
  ''' A manual connect starts with the last port that worked.
  ''' </summary>
  Private Sub ConnectToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectToolStripButton.Click, ConnectToolStripMenuItem.Click, Connect2ToolStripMenuItem.Click
    ConnectDevice(My.Settings.PortName)
  End Sub

  Private Sub AddHandlerToConnecter()
    RemoveHandlerFromConnecter()

    If Connecter IsNot Nothing Then
      AddHandler Connecter.DeviceConnected, AddressOf Connecter_DeviceConnected
      AddHandler Connecter.DeviceNotFound, AddressOf Connecter_DeviceNotFound
    End If
  End Sub

  Private Sub RemoveHandlerFromConnecter()
    If Connecter IsNot Nothing Then
      RemoveHandler Connecter.DeviceConnected, AddressOf Connecter_DeviceConnected
      RemoveHandler Connecter.DeviceNotFound, AddressOf Connecter_DeviceNotFound
    End If
  End Sub

  ''' <summary>
  ''' On success the device information and the port name are stored on the UI thread before the
  ''' search is ended.
  ''' </summary>
  Private Sub Connecter_DeviceConnected(ByVal sender As Object, ByVal e As ConnecterEventArgs)
    ControlHelper.UIThread(Me,
             Sub()
               Meter.Information = e.DeviceInformation
               My.Settings.PortName = e.PortName
               EndConnect()
             End Sub)
  End Sub

  ''' <summary>
  ''' When no device is found, only the search is ended. The meter stays offline and port monitoring
  ''' resumes.
  ''' </summary>
  Private Sub Connecter_DeviceNotFound(ByVal sender As Object, ByVal e As EventArgs)
    ControlHelper.UIThread(Me, Sub()
                                 EndConnect()
                               End Sub)
  End Sub

  ''' <summary>
  ''' Port names seen on the previous monitor tick, or at the last offline or EndConnect snapshot.
  ''' </summary>
  Private MonitoredPorts As String()
  ''' <summary>
  ''' Port monitor tick: handles a removed port while connected, and newly plugged ports while idle.
  ''' </summary>
  Private Sub MonitorPortTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles MonitorPortTimer.Tick
    Dim portNames As String() = SerialPort.GetPortNames()
    If Meter.Protocol.IsPortOpened Then
      ' The open port is no longer listed, for example because the adapter was unplugged, so the
      ' port is closed.
      If Array.IndexOf(portNames, Meter.Protocol.PortName) < 0 Then
        Meter.Protocol.ClosePort()
      End If
    ElseIf Not Me.Status = MyStatus.Connecting Then
      ' With a previous snapshot of {COM1} and current ports {COM1, COM4}, only COM4 is collected
      ' and searched.
      Dim newPort As New List(Of String)
      For Each portName As String In portNames
        If Array.IndexOf(MonitoredPorts, portName) < 0 Then
          newPort.Add(portName)
        End If
      Next portName

      If newPort.Count > 0 Then
        ' The new names are copied into an array, because ConnectDevice takes String(). An empty
        ' list starts no search.
        Dim checkedPorts(newPort.Count - 1) As String
        newPort.CopyTo(checkedPorts)
        ConnectDevice(checkedPorts)
      End If
    End If

    ' The snapshot is updated on every tick, so each port counts as new only on the first tick
    ' that sees it.
    MonitoredPorts = portNames
  End Sub

#End Region

End Class
