' Builds a live test panel for a set of networked I/O modules reached through the native
' SMKBABEL_HOSTDRIVER library. At load, the form starts the driver and creates one tab per module.
' For each of six signal groups, it asks the driver for signal names one index at a time until it
' gets "END" or an empty name, and adds one row of controls per signal. Every control is stored in
' shared two-dimensional arrays indexed by module and a per-module slot counter, and that slot is
' the only link between the load code, the timer and the calibration handler. Text boxes write
' values back to the driver using their Name, which holds the signal name, while calibration
' buttons encode their slot in their Name. The timer starts only after all tabs are built, and it
' refreshes binary and analog inputs by walking the same groups in the same order.
Imports System.Runtime.InteropServices

Public Class fMain

    'Datos de configuración
    Dim st_road_friction As Integer
    Dim st_road_rugosity As Integer
    Dim st_vehicle_speed As Integer
    Dim st_wheel_left_airpressure As Integer
    Dim st_wheel_left_lateralforce As Integer
    Dim st_wheel_left_shock As Integer
    Dim st_wheel_right_airpressure As Integer
    Dim st_wheel_right_lateralforce As Integer
    Dim st_wheel_right_shock As Integer
    Dim st_wheel_type As Integer

    ' Arrays para gestionar elementos
    ''' <summary>
    ''' All control arrays share the index pair (module, slot), with bounds 0..20 and 0..200. The
    ''' slot counter runs across all six groups of a module, so one module's signals in total must
    ''' fit in 201 slots, and at most 21 modules fit.
    ''' </summary>
    Dim labelNameArray(20, 200) As Label
    ''' <summary>
    ''' Holds the raw reading returned by getAIValueForCalibration_SMKBabel for each slot. Only
    ''' analog-input rows keep it enabled, and only those rows have it refreshed by the timer.
    ''' </summary>
    Dim labelAnalogValueArray(20, 200) As Label
    ''' <summary>
    ''' Holds the converted value from getValue_SMKBabel. The timer rewrites it for binary-input and
    ''' analog-input slots, rounded to two decimals.
    ''' </summary>
    Dim labelParsedValueArray(20, 200) As Label
    ''' <summary>
    ''' The MIN and MAX labels double as storage. The timer parses their Text back to Single on
    ''' every tick, and calibrateSignal passes that Text to the driver, so it must always be a
    ''' number the current culture can parse.
    ''' </summary>
    Dim labelMinAnalogValueArray(20, 200) As Label
    ''' <summary>
    ''' For analog inputs, MAX and MIN both start at the first raw reading and are only ever moved
    ''' outward. After a sensor is swept through its range, they hold the extremes observed so far.
    ''' </summary>
    Dim labelMaxAnalogValueArray(20, 200) As Label
    ''' <summary>
    ''' A PictureBox used only as a colored bar. For analog inputs its Width is set from the scaled
    ''' value on each tick; in every other group it is hidden.
    ''' </summary>
    Dim imageValueArray(20, 200) As PictureBox
    ''' <summary>
    ''' Each text box's Name is set to its signal name, and the write handlers use that name as the
    ''' key for the driver. Two boxes carrying the same signal name therefore write to the same
    ''' driver value.
    ''' </summary>
    Dim textValueArray(20, 200) As TextBox
    ''' <summary>
    ''' Only analog-input rows create a calibration button and add it to a tab.
    ''' </summary>
    Dim calibrationButton(20, 200) As Button

    'Lógica de firmware
    '************************************************************************
    '************************************************************************

    'Funciones de puente con SMKBABEL_HOSTDRIVER
    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="start_SMKBabel", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function start_SMKBabel() As Integer
    End Function

    ''' <summary>
    ''' Every import here, including start_SMKBabel above, uses Cdecl, so the caller cleans the
    ''' argument stack; this must match how the library exports them. CharSet.Unicode has no effect
    ''' on the string parameters, because each is marked LPStr and crosses as a null-terminated ANSI
    ''' string.
    ''' </summary>
    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="FFB_setActive", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function FFB_setActive(ByVal i As Integer) As Integer
    End Function

    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="FFB_setLock", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function FFB_setLock(ByVal i As Integer) As Integer
    End Function

    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="FFB_setVehicleStarted", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function FFB_setVehicleStarted(ByVal i As Integer) As Integer
    End Function

    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="FFB_setStrongness", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function FFB_setStrongness(ByVal i As Single) As Integer
    End Function

    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="FFB_setSpeed", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function FFB_setSpeed(ByVal i As Single) As Integer
    End Function

    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="FFB_getStatus", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function FFB_getStatus() As Integer
    End Function

    ''' <summary>
    ''' Arguments are matched by position only: left pressure, right pressure, then wheel type, all
    ''' as Single. Changing their order here changes what the native side receives.
    ''' </summary>
    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="FFB_updateWheelParameters", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function FFB_updateWheelParameters(ByVal st_wheel_left_airpressure As Single, ByVal st_wheel_right_airpressure As Single, ByVal st_wheel_type As Single) As Integer
    End Function

    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="FFB_updateRoadParameters", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function FFB_updateRoadParameters(ByVal st_road_friction As Single, ByVal st_road_rugosity As Single) As Integer
    End Function

    ''' <summary>
    ''' Five Singles passed by position: speed, then left lateral force and shock, then right
    ''' lateral force and shock.
    ''' </summary>
    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="FFB_updateDynamicParameters", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function FFB_updateDynamicParameters(ByVal st_vehicle_speed As Single, ByVal st_wheel_left_lateralforce As Single, ByVal st_wheel_left_shock As Single, ByVal st_wheel_right_lateralforce As Single, ByVal st_wheel_right_shock As Single) As Integer
    End Function

    ''' <summary>
    ''' Looks up a signal by its ANSI name and returns its converted value as Single. The form calls
    ''' it at load to fill every row, and on each tick for binary and analog inputs.
    ''' </summary>
    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="getValue_SMKBabel", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function getValue_SMKBabel(<MarshalAs(UnmanagedType.LPStr)> ByVal s As String) As Single
    End Function

    ''' <summary>
    ''' Writes a text value under a signal name. The Boolean result uses the default marshaling for
    ''' a Boolean return, a 4-byte Windows BOOL.
    ''' </summary>
    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="setValueChar_SMKBabel", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function setValueChar_SMKBabel(<MarshalAs(UnmanagedType.LPStr)> ByVal s As String, <MarshalAs(UnmanagedType.LPStr)> ByVal message As String) As Boolean
    End Function

    ''' <summary>
    ''' Numeric write used by updateInputSignalValueNumber; the Integer parsed from a text box
    ''' widens to Single at this call.
    ''' </summary>
    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="setValue_SMKBabel", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function setValue_SMKBabel(<MarshalAs(UnmanagedType.LPStr)> ByVal s As String, ByVal value As Single) As Boolean
    End Function

    ''' <summary>
    ''' Returns the uncalibrated reading of a signal. The timer compares it against the MIN and MAX
    ''' labels to widen them, and shows it in the raw-value column.
    ''' </summary>
    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="getAIValueForCalibration_SMKBabel", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function getAIValueForCalibration_SMKBabel(<MarshalAs(UnmanagedType.LPStr)> ByVal s As String) As Single
    End Function

    ''' <summary>
    ''' calibrateSignal passes the MIN label as valueA and the MAX label as valueB, and treats any
    ''' result below 1 as a failed calibration.
    ''' </summary>
    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="setCalibration_SMKBabel", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function setCalibration_SMKBabel(<MarshalAs(UnmanagedType.LPStr)> ByVal s As String, ByVal valueA As Single, ByVal valueB As Single) As Integer
    End Function

    ''' <summary>
    ''' Per-module status. The load code treats zero or a negative value as an unreachable module
    ''' and tints that module's tab.
    ''' </summary>
    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="getModuleStatus_SMKBabel", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function getModuleStatus_SMKBabel(ByVal i As Integer) As Integer
    End Function

    ''' <summary>
    ''' Module count. The load loop runs over indices 0 to count - 1, and each index doubles as the
    ''' tab page index and the first array index.
    ''' </summary>
    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="getModuleNumber_SMKBabel", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function getModuleNumber_SMKBabel() As Integer
    End Function

    ''' <summary>
    ''' Returns a pointer to an ANSI string, which the form reads with Marshal.PtrToStringAnsi; that
    ''' call copies the characters into a managed String.
    ''' </summary>
    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="getModuleName_SMKBabel", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function getModuleName_SMKBabel(ByVal id As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' Same pattern as the module name: a pointer to an ANSI string, read with
    ''' Marshal.PtrToStringAnsi for the tab caption.
    ''' </summary>
    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="getModuleIP_SMKBabel", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function getModuleIP_SMKBabel(ByVal id As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' Returns the name of the signalNumber-th signal of one type in one module, with "END" or an
    ''' empty name after the last one. The load code reads type codes 1, 2, 0, 3, 7 and 4, in that
    ''' order, for its six groups.
    ''' </summary>
    <DllImport("SMKBABEL_HOSTDRIVER.dll", EntryPoint:="getSignalName_SMKBabel", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Function getSignalName_SMKBabel(ByVal moduleNumber As Integer, ByVal signalType As Integer, ByVal signalNumber As Integer) As IntPtr
    End Function

    'Control de tablet
    '************************************************************************
    '************************************************************************
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        'Mostrar info de autoría
        fAbout.Show()

    End Sub

    '************************************************************************
    '************************************************************************
    Private Sub Button1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub OvalShape1_Click(sender As Object, e As EventArgs)

    End Sub

    '************************************************************************
    '************************************************************************
    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Init QUALEZA library and boards
        Dim res As Integer = start_SMKBabel()
        ' start_SMKBabel must run before any other driver call, and only a return of 1 lets the
        ' form go on.
        If res <> 1 Then
            ' Any other code is shown to the user and End stops the whole application at once, so
            ' no tab is built and Timer1 is never enabled.
            MsgBox("Error al conectar con módulo. Error code: " & CStr(res), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "QUALEZA_TESTER system message")
            End
        End If

        'Declaración
        Dim i As Integer = 0
        ' j is the index asked of the driver within one group, and it restarts at 0 for each
        ' group.
        Dim j As Integer 'Variable de control de row
        ' l is the slot in the control arrays, and it keeps counting across all six groups of a
        ' module. For example, 3 binary inputs fill slots 0 to 2, and the first analog input takes
        ' slot 3.
        Dim l As Integer 'Contador acumulado de signals para arrays
        ' Y coordinate of the next row inside the current tab. Each header adds 30, each signal
        ' row adds 25, and every header after the first starts 10 lower.
        Dim vertical_location As Integer

        'Una pestaña por módulo
        For i = 0 To getModuleNumber_SMKBabel() - 1
            ' Each module has its own tab, so the layout starts again near the top for it.
            vertical_location = 10 'Resetear localización vertical

            'Leer nombre de módulo y actualizar TabPage name
            Dim module_name As IntPtr = getModuleName_SMKBabel(i)
            Dim module_ip As IntPtr = getModuleIP_SMKBabel(i)
            ' Module name and address are joined as "name-ip" to form the tab caption.
            Dim s_name As String = Marshal.PtrToStringAnsi(module_name)
            Dim s_ip As String = Marshal.PtrToStringAnsi(module_ip)

            'Actualizar nombre de tab
            TabControl1.TabPages.Add("" & s_name & "-" & s_ip)


            'Si el módulo no está disponible (verificar a través de ip timeout)
            If (getModuleStatus_SMKBabel(i) <= 0) Then
                ' TabPages(i) is used as the page just added. This holds while this loop is the
                ' only place adding pages and adds them in module order.
                TabControl1.TabPages(i).BackColor = Color.LightPink
            End If

            'Activar scroll bar para cada panel
            TabControl1.TabPages(i).AutoScroll = True

            'Acumulador de signals (para indexar arrays de componentes)
            l = 0

            'INPUT-BINARIO (débiles) -> "grupo" 1               
            Dim label_binary_inputs As Label = New Label()
            ' Group headers are bold labels at x=10. Headers with longer text later set Width to
            ' 300 so the text is not cut off.
            label_binary_inputs.Font = New Font("Arial", 8, FontStyle.Bold)
            label_binary_inputs.Text = "BINARY INPUTS"
            label_binary_inputs.Location = New Point(10, vertical_location)
            TabControl1.TabPages(i).Controls.Add(label_binary_inputs)

            'Siguiente línea
            vertical_location = vertical_location + 30

            'Procesar señales del grupo (hasta 201 por módulo)
            For j = 0 To 200

                'Inicializar componentes (para cada señal)
                labelNameArray(i, l) = New Label()
                ' All of a slot's controls are created before its name is read. On the pass that
                ' meets END they exist but are never added to the tab, and since l does not
                ' advance, the next group's first pass replaces them.
                labelAnalogValueArray(i, l) = New Label()
                labelParsedValueArray(i, l) = New Label()
                labelMinAnalogValueArray(i, l) = New Label()
                labelMaxAnalogValueArray(i, l) = New Label()
                imageValueArray(i, l) = New PictureBox()
                textValueArray(i, l) = New TextBox()

                'Leer nombre de señal
                Dim signal_name As IntPtr = getSignalName_SMKBabel(i, 1, j)
                ' A null pointer becomes Nothing here, which StrComp compares as an empty string,
                ' so it also ends the group.
                Dim s_signalname As String = Marshal.PtrToStringAnsi(signal_name)
                ' Either "END" or an empty name ends this group, since Or evaluates both
                ' comparisons. At most 201 names are read per group even if END never comes.
                If StrComp(s_signalname, "END", CompareMethod.Binary) = 0 Or StrComp(s_signalname, "", CompareMethod.Binary) = 0 Then
                    Exit For 'Salir de contador (loop leer signals) cuando encuentre END
                End If

                'Actualizar nombre de signal
                labelNameArray(i, l).Text = "" & s_signalname
                ' Columns run left to right: the name at x=10 (200 wide and right-aligned so it
                ' sits next to its value), the converted value at 240, the raw value at 300, the
                ' bar from 360 to 610, MAX at 620, MIN at 680, and the entry box or button at 740.
                labelNameArray(i, l).Width = 200
                labelNameArray(i, l).Location = New Point(10, vertical_location)
                labelNameArray(i, l).TextAlign = ContentAlignment.MiddleRight

                'Actualizar valore de signal
                labelParsedValueArray(i, l).Text = "" & getValue_SMKBabel(s_signalname)
                ' Binary inputs show their value unrounded here, and the timer later rewrites it
                ' rounded to two decimals.
                labelParsedValueArray(i, l).Width = 50
                labelParsedValueArray(i, l).Location = New Point(240, vertical_location)
                labelParsedValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelParsedValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelParsedValueArray(i, l).Font = New Font("Arial", 10, FontStyle.Bold)

                'Actualizar valore de señal RAW
                labelAnalogValueArray(i, l).Text = "" & getAIValueForCalibration_SMKBabel(s_signalname)
                labelAnalogValueArray(i, l).Width = 50
                labelAnalogValueArray(i, l).Location = New Point(300, vertical_location)
                labelAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelAnalogValueArray(i, l).Enabled = False 'Deshabilitado hasta inicialización

                'Actualizar barra de estado
                imageValueArray(i, l).BackColor = Color.Green
                imageValueArray(i, l).Height = 24
                imageValueArray(i, l).Width = 250 'Ancho máximo barra
                imageValueArray(i, l).Location = New Point(360, vertical_location)
                ' Bars are hidden in every group except analog inputs, whose bar the timer
                ' resizes.
                imageValueArray(i, l).Visible = False

                'Valor máximo calibración analógica
                labelMaxAnalogValueArray(i, l).Text = "0"
                ' MAX and MIN stay at "0" for rows that are not analog inputs, and the timer never
                ' reads them for these rows.
                labelMaxAnalogValueArray(i, l).Width = 50
                labelMaxAnalogValueArray(i, l).Location = New Point(620, vertical_location)
                labelMaxAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelMaxAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelMaxAnalogValueArray(i, l).Enabled = False

                'Valor mínimo calibración analógica
                labelMinAnalogValueArray(i, l).Text = "0"
                labelMinAnalogValueArray(i, l).Width = 50
                labelMinAnalogValueArray(i, l).Location = New Point(680, vertical_location)
                labelMinAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelMinAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelMinAnalogValueArray(i, l).Enabled = False

                'Actualizar value-textbox.Name con s_signalname
                textValueArray(i, l).Text = ""
                textValueArray(i, l).Width = 100
                textValueArray(i, l).Location = New Point(740, vertical_location)
                textValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                textValueArray(i, l).TextAlign = HorizontalAlignment.Left
                textValueArray(i, l).Enabled = False 'Deshabilitado para input binario
                ' The signal name becomes the control's Name, so the shared write handler can tell
                ' which signal it serves without knowing the slot.
                textValueArray(i, l).Name = s_signalname
                ' Validated fires after focus leaves the box and validation succeeds, sending the
                ' finished entry.
                AddHandler textValueArray(i, l).Validated, AddressOf updateInputSignalValueNumber
                ' KeyPress fires before the pressed character reaches Text, so each key sends the
                ' text as it stood just before that key. The Validated handler above is what
                ' delivers the complete entry.
                AddHandler textValueArray(i, l).KeyPress, AddressOf updateInputSignalValueNumber

                'Anadir components al tab panel (actualizar tablet)
                TabControl1.TabPages(i).Controls.Add(labelNameArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelParsedValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(imageValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelMinAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelMaxAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(textValueArray(i, l))

                ' l advances only for a signal that was actually added, which keeps a module's
                ' slots contiguous.
                l = l + 1 'Actualizar acumulado de signals
                ' For example, the header leaves vertical_location at 40, so three rows sit at 40,
                ' 65 and 90 and the value ends at 115. The next header then goes at 125.
                vertical_location = vertical_location + 25 'Siguiente salto línea
            Next

            'ANALAOG INPUT (fuertes) -> "grupo" 2
            vertical_location = vertical_location + 10
            ' Analog inputs are the second group. Timer1_Tick relies on them directly following
            ' the binary inputs, so that its counter k lands on the same slots that l reaches
            ' here.
            Dim label_analog_inputs As Label = New Label()
            label_analog_inputs.Font = New Font("Arial", 8, FontStyle.Bold)
            label_analog_inputs.Text = "ANALOG INPUTS"
            label_analog_inputs.Location = New Point(10, vertical_location)
            TabControl1.TabPages(i).Controls.Add(label_analog_inputs)

            'Siguiente línea
            vertical_location = vertical_location + 30

            'Procesar señales del grupo (hasta 201 por módulo)
            For j = 0 To 200

                'Inicializar componentes (para cada señal)
                labelNameArray(i, l) = New Label()
                labelAnalogValueArray(i, l) = New Label()
                labelParsedValueArray(i, l) = New Label()
                labelMinAnalogValueArray(i, l) = New Label()
                labelMaxAnalogValueArray(i, l) = New Label()
                imageValueArray(i, l) = New PictureBox()
                textValueArray(i, l) = New TextBox()
                ' Only this group creates a calibration button; its text box is created but never
                ' added to the tab.
                calibrationButton(i, l) = New Button()

                'Leer nombre de señal
                Dim signal_name As IntPtr = getSignalName_SMKBabel(i, 2, j)
                ' Type code 2 is read here, and the timer reads the same code in the same
                ' position.
                Dim s_signalname As String = Marshal.PtrToStringAnsi(signal_name)
                If StrComp(s_signalname, "END", CompareMethod.Binary) = 0 Or StrComp(s_signalname, "", CompareMethod.Binary) = 0 Then
                    Exit For 'Salir de contador (loop leer signals) cuando encuentre END
                End If

                'Actualizar nombre de signal
                labelNameArray(i, l).Text = "" & s_signalname
                labelNameArray(i, l).Width = 200
                labelNameArray(i, l).Location = New Point(10, vertical_location)
                labelNameArray(i, l).TextAlign = ContentAlignment.MiddleRight

                'Actualizar valore de signal
                labelParsedValueArray(i, l).Text = "" & Math.Round(getValue_SMKBabel(s_signalname), 2)
                ' Converted and raw values are rounded to two decimals here, matching the timer's
                ' later updates.
                labelParsedValueArray(i, l).Width = 50
                labelParsedValueArray(i, l).Location = New Point(240, vertical_location)
                labelParsedValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelParsedValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelParsedValueArray(i, l).Font = New Font("Arial", 10, FontStyle.Bold)

                'Actualizar valor analógico para calibración
                labelAnalogValueArray(i, l).Text = "" & Math.Round(getAIValueForCalibration_SMKBabel(s_signalname), 2)
                labelAnalogValueArray(i, l).Width = 50
                labelAnalogValueArray(i, l).Location = New Point(300, vertical_location)
                labelAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                ' The raw value stays enabled here, unlike in the other groups, because it is the
                ' reading calibration works from.
                labelAnalogValueArray(i, l).Enabled = True

                'Actualizar barra de estado
                imageValueArray(i, l).BackColor = Color.Green
                imageValueArray(i, l).Height = 24
                imageValueArray(i, l).Width = 250 'Ancho máximo barra
                imageValueArray(i, l).Location = New Point(360, vertical_location)

                'Valor máximo calibración analógica
                labelMaxAnalogValueArray(i, l).Text = "" & Math.Round(getAIValueForCalibration_SMKBabel(s_signalname), 2)
                ' MAX starts at the current raw reading rather than 0, so the timer widens it from
                ' a real value. For example, a first reading of 2.5 sets MAX and MIN to 2.5, and a
                ' later reading of 3.1 raises MAX only.
                labelMaxAnalogValueArray(i, l).Width = 50
                labelMaxAnalogValueArray(i, l).Location = New Point(620, vertical_location)
                labelMaxAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelMaxAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter

                'Valor mínimo calibración analógica
                labelMinAnalogValueArray(i, l).Text = "" & Math.Round(getAIValueForCalibration_SMKBabel(s_signalname), 2)
                ' MIN starts at the same first reading. Had it started at 0, a sensor that never
                ' reads below 0 would keep MIN at 0.
                labelMinAnalogValueArray(i, l).Width = 50
                labelMinAnalogValueArray(i, l).Location = New Point(680, vertical_location)
                labelMinAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelMinAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter

                'Botón de calibración (Name = "módulo índice")
                calibrationButton(i, l).Text = "CALIBRATE"
                ' The Name holds module and slot separated by one space, for example "2 14".
                ' calibrateSignal splits it on that space to find the row, so this format and that
                ' handler must stay in step.
                calibrationButton(i, l).Name = i & " " & l
                calibrationButton(i, l).Location = New Point(740, vertical_location)
                calibrationButton(i, l).Width = 100

                ' One handler serves every button, and the sender's Name tells it which row was
                ' pressed.
                AddHandler calibrationButton(i, l).Click, AddressOf calibrateSignal

                'Anadir components al tab panel (actualizar tablet)
                TabControl1.TabPages(i).Controls.Add(labelNameArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelParsedValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(imageValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelMinAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelMaxAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(calibrationButton(i, l))

                l = l + 1 'Actualizar acumulado de signals
                vertical_location = vertical_location + 25 'Siguiente salto línea

            Next

            'BINARY OUTPUT -> "grupo" 3
            vertical_location = vertical_location + 10
            ' Binary outputs use type code 0. Unlike inputs, they get an enabled text box for
            ' writing a value.
            Dim label_binary_output As Label = New Label()
            label_binary_output.Font = New Font("Arial", 8, FontStyle.Bold)
            label_binary_output.Text = "BINARY OUTPUT"
            label_binary_output.Location = New Point(10, vertical_location)
            TabControl1.TabPages(i).Controls.Add(label_binary_output)

            'Siguiente línea
            vertical_location = vertical_location + 30

            'Procesar señales del grupo (hasta 201 por módulo)
            For j = 0 To 200

                'Inicializar componentes (para cada señal)
                labelNameArray(i, l) = New Label()
                labelAnalogValueArray(i, l) = New Label()
                labelParsedValueArray(i, l) = New Label()
                labelMinAnalogValueArray(i, l) = New Label()
                labelMaxAnalogValueArray(i, l) = New Label()
                imageValueArray(i, l) = New PictureBox()
                textValueArray(i, l) = New TextBox()

                'Leer nombre de señal
                Dim signal_name As IntPtr = getSignalName_SMKBabel(i, 0, j)
                Dim s_signalname As String = Marshal.PtrToStringAnsi(signal_name)
                If StrComp(s_signalname, "END", CompareMethod.Binary) = 0 Or StrComp(s_signalname, "", CompareMethod.Binary) = 0 Then
                    Exit For 'Salir de contador (loop leer signals) cuando encuentre END
                End If

                'Actualizar nombre de signal
                labelNameArray(i, l).Text = "" & s_signalname
                labelNameArray(i, l).Width = 200
                labelNameArray(i, l).Location = New Point(10, vertical_location)
                labelNameArray(i, l).TextAlign = ContentAlignment.MiddleRight

                'Actualizar valore de signal
                labelParsedValueArray(i, l).Text = "" & getValue_SMKBabel(s_signalname)
                labelParsedValueArray(i, l).Width = 50
                labelParsedValueArray(i, l).Location = New Point(240, vertical_location)
                labelParsedValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelParsedValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelParsedValueArray(i, l).Font = New Font("Arial", 10, FontStyle.Bold)

                'Actualizar valor analógico para calibración
                labelAnalogValueArray(i, l).Text = "" & getAIValueForCalibration_SMKBabel(s_signalname)
                labelAnalogValueArray(i, l).Width = 50
                labelAnalogValueArray(i, l).Location = New Point(300, vertical_location)
                labelAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelAnalogValueArray(i, l).Enabled = False 'Deshabilitado hasta inicialización

                'Actualizar barra de estado
                imageValueArray(i, l).BackColor = Color.Green
                imageValueArray(i, l).Height = 24
                imageValueArray(i, l).Width = 250 'Ancho máximo barra
                imageValueArray(i, l).Location = New Point(360, vertical_location)
                imageValueArray(i, l).Visible = False

                'Valor máximo calibración analógica
                labelMaxAnalogValueArray(i, l).Text = "0"
                labelMaxAnalogValueArray(i, l).Width = 50
                labelMaxAnalogValueArray(i, l).Location = New Point(620, vertical_location)
                labelMaxAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelMaxAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelMaxAnalogValueArray(i, l).Enabled = False

                'Valor mínimo calibración analógica
                labelMinAnalogValueArray(i, l).Text = "0"
                labelMinAnalogValueArray(i, l).Width = 50
                labelMinAnalogValueArray(i, l).Location = New Point(680, vertical_location)
                labelMinAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelMinAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelMinAnalogValueArray(i, l).Enabled = False

                'Actualizar value-textbox.Name con s_signalname
                textValueArray(i, l).Text = ""
                textValueArray(i, l).Width = 100
                textValueArray(i, l).Location = New Point(740, vertical_location)
                textValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                textValueArray(i, l).TextAlign = HorizontalAlignment.Left
                ' Enabled so the user can type an output value, which is sent through the numeric
                ' write handler.
                textValueArray(i, l).Enabled = True
                textValueArray(i, l).Name = s_signalname
                AddHandler textValueArray(i, l).Validated, AddressOf updateInputSignalValueNumber
                AddHandler textValueArray(i, l).KeyPress, AddressOf updateInputSignalValueNumber

                'Anadir components al tab panel (actualizar tablet)
                TabControl1.TabPages(i).Controls.Add(labelNameArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelParsedValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(imageValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelMinAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelMaxAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(textValueArray(i, l))

                l = l + 1 'Actualizar acumulado de signals
                vertical_location = vertical_location + 25 'Siguiente salto línea
            Next

            'NUMERIC/PWM OUTPUT -> "grupo" 4
            vertical_location = vertical_location + 10
            ' Numeric/PWM outputs use type code 3. Like binary outputs, they write through
            ' updateInputSignalValueNumber, so only whole numbers reach the driver.
            Dim label_numeric_output As Label = New Label()
            label_numeric_output.Font = New Font("Arial", 8, FontStyle.Bold)
            label_numeric_output.Text = "NUMERIC / PWM OUTPUT"
            label_numeric_output.Location = New Point(10, vertical_location)
            label_numeric_output.Width = 300
            TabControl1.TabPages(i).Controls.Add(label_numeric_output)

            'Siguiente línea
            vertical_location = vertical_location + 30

            'Procesar señales del grupo (hasta 201 por módulo)
            For j = 0 To 200

                'Inicializar componentes (para cada señal)
                labelNameArray(i, l) = New Label()
                labelAnalogValueArray(i, l) = New Label()
                labelParsedValueArray(i, l) = New Label()
                labelMinAnalogValueArray(i, l) = New Label()
                labelMaxAnalogValueArray(i, l) = New Label()
                imageValueArray(i, l) = New PictureBox()
                textValueArray(i, l) = New TextBox()

                'Leer nombre de señal
                Dim signal_name As IntPtr = getSignalName_SMKBabel(i, 3, j)
                Dim s_signalname As String = Marshal.PtrToStringAnsi(signal_name)
                If StrComp(s_signalname, "END", CompareMethod.Binary) = 0 Or StrComp(s_signalname, "", CompareMethod.Binary) = 0 Then
                    Exit For 'Salir de contador (loop leer signals) cuando encuentre END
                End If

                'Actualizar nombre de signal
                labelNameArray(i, l).Text = "" & s_signalname
                labelNameArray(i, l).Width = 200
                labelNameArray(i, l).Location = New Point(10, vertical_location)
                labelNameArray(i, l).TextAlign = ContentAlignment.MiddleRight

                'Actualizar valore de signal
                labelParsedValueArray(i, l).Text = "" & getValue_SMKBabel(s_signalname)
                labelParsedValueArray(i, l).Width = 50
                labelParsedValueArray(i, l).Location = New Point(240, vertical_location)
                labelParsedValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelParsedValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelParsedValueArray(i, l).Font = New Font("Arial", 10, FontStyle.Bold)

                'Actualizar valore de señal RAW
                labelAnalogValueArray(i, l).Text = "" & getAIValueForCalibration_SMKBabel(s_signalname)
                labelAnalogValueArray(i, l).Width = 50
                labelAnalogValueArray(i, l).Location = New Point(300, vertical_location)
                labelAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelAnalogValueArray(i, l).Enabled = False 'Deshabilitado hasta inicialización
                ' For this group, the raw, MAX and MIN labels are also drawn in gray as well as
                ' disabled.
                labelAnalogValueArray(i, l).ForeColor = Color.Gray

                'Actualizar barra de estado
                imageValueArray(i, l).BackColor = Color.Green
                imageValueArray(i, l).Height = 24
                imageValueArray(i, l).Width = 250 'Ancho máximo barra
                imageValueArray(i, l).Location = New Point(360, vertical_location)
                imageValueArray(i, l).Visible = False

                'Valor máximo calibración analógica
                labelMaxAnalogValueArray(i, l).Text = "0"
                labelMaxAnalogValueArray(i, l).Width = 50
                labelMaxAnalogValueArray(i, l).Location = New Point(620, vertical_location)
                labelMaxAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelMaxAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelMaxAnalogValueArray(i, l).Enabled = False
                labelMaxAnalogValueArray(i, l).ForeColor = Color.Gray

                'Valor mínimo calibración analógica
                labelMinAnalogValueArray(i, l).Text = "0"
                labelMinAnalogValueArray(i, l).Width = 50
                labelMinAnalogValueArray(i, l).Location = New Point(680, vertical_location)
                labelMinAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelMinAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelMinAnalogValueArray(i, l).Enabled = False
                labelMinAnalogValueArray(i, l).ForeColor = Color.Gray

                'Actualizar value-textbox.Name con s_signalname
                textValueArray(i, l).Text = ""
                textValueArray(i, l).Width = 100
                textValueArray(i, l).Location = New Point(740, vertical_location)
                textValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                textValueArray(i, l).TextAlign = HorizontalAlignment.Left
                textValueArray(i, l).Enabled = True
                textValueArray(i, l).Name = s_signalname
                AddHandler textValueArray(i, l).Validated, AddressOf updateInputSignalValueNumber
                AddHandler textValueArray(i, l).KeyPress, AddressOf updateInputSignalValueNumber

                'Anadir components al tab panel (actualizar tablet)
                TabControl1.TabPages(i).Controls.Add(labelNameArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelParsedValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(imageValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelMinAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelMaxAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(textValueArray(i, l))

                l = l + 1 'Actualizar acumulado de signals
                vertical_location = vertical_location + 25 'Siguiente salto línea
            Next


            'CHAR OUTPUT (PHISICAL MODULE) -> "grupo" 5
            vertical_location = vertical_location + 10
            ' Char outputs on the physical module use type code 7, and their text is sent
            ' unchanged through updateInputSignalValueChar.
            Dim label_char_output_physical As Label = New Label()
            label_char_output_physical.Font = New Font("Arial", 8, FontStyle.Bold)
            label_char_output_physical.Text = "CHAR OUTPUT (PHISICAL MODULE)"
            label_char_output_physical.Width = 300
            label_char_output_physical.Location = New Point(10, vertical_location)
            TabControl1.TabPages(i).Controls.Add(label_char_output_physical)

            'Siguiente línea
            vertical_location = vertical_location + 30

            'Procesar señales del grupo (hasta 201 por módulo)
            For j = 0 To 200

                'Inicializar componentes (para cada señal)
                labelNameArray(i, l) = New Label()
                labelAnalogValueArray(i, l) = New Label()
                labelParsedValueArray(i, l) = New Label()
                labelMinAnalogValueArray(i, l) = New Label()
                labelMaxAnalogValueArray(i, l) = New Label()
                imageValueArray(i, l) = New PictureBox()
                textValueArray(i, l) = New TextBox()

                'Leer nombre de señal
                Dim signal_name As IntPtr = getSignalName_SMKBabel(i, 7, j)
                Dim s_signalname As String = Marshal.PtrToStringAnsi(signal_name)
                If StrComp(s_signalname, "END", CompareMethod.Binary) = 0 Or StrComp(s_signalname, "", CompareMethod.Binary) = 0 Then
                    Exit For 'Salir de contador (loop leer signals) cuando encuentre END
                End If

                'Actualizar nombre de signal
                labelNameArray(i, l).Text = "" & s_signalname
                labelNameArray(i, l).Width = 200
                labelNameArray(i, l).Location = New Point(10, vertical_location)
                labelNameArray(i, l).TextAlign = ContentAlignment.MiddleRight

                'Actualizar valore de signal
                labelParsedValueArray(i, l).Text = "" & getValue_SMKBabel(s_signalname)
                labelParsedValueArray(i, l).Width = 50
                labelParsedValueArray(i, l).Location = New Point(240, vertical_location)
                labelParsedValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelParsedValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelParsedValueArray(i, l).Font = New Font("Arial", 10, FontStyle.Bold)

                'Actualizar valore de señal RAW
                labelAnalogValueArray(i, l).Text = "" & getAIValueForCalibration_SMKBabel(s_signalname)
                labelAnalogValueArray(i, l).Width = 50
                labelAnalogValueArray(i, l).Location = New Point(300, vertical_location)
                labelAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelAnalogValueArray(i, l).Enabled = False 'Deshabilitado hasta inicialización

                'Actualizar barra de estado
                imageValueArray(i, l).BackColor = Color.Green
                imageValueArray(i, l).Height = 24
                imageValueArray(i, l).Width = 250 'Ancho máximo barra
                imageValueArray(i, l).Location = New Point(360, vertical_location)
                imageValueArray(i, l).Visible = False

                'Valor máximo calibración analógica
                labelMaxAnalogValueArray(i, l).Text = "0"
                labelMaxAnalogValueArray(i, l).Width = 50
                labelMaxAnalogValueArray(i, l).Location = New Point(620, vertical_location)
                labelMaxAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelMaxAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelMaxAnalogValueArray(i, l).Enabled = False

                'Valor mínimo calibración analógica
                labelMinAnalogValueArray(i, l).Text = "0"
                labelMinAnalogValueArray(i, l).Width = 50
                labelMinAnalogValueArray(i, l).Location = New Point(680, vertical_location)
                labelMinAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelMinAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelMinAnalogValueArray(i, l).Enabled = False

                'Actualizar value-textbox.Name con s_signalname
                textValueArray(i, l).Text = ""
                textValueArray(i, l).Width = 100
                textValueArray(i, l).Location = New Point(740, vertical_location)
                textValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                textValueArray(i, l).TextAlign = HorizontalAlignment.Left
                textValueArray(i, l).Enabled = True
                textValueArray(i, l).Name = s_signalname
                ' These rows use the same two events as the numeric rows: a KeyPress sends the
                ' text as it was before the new character, and Validated sends the final text.
                AddHandler textValueArray(i, l).Validated, AddressOf updateInputSignalValueChar
                AddHandler textValueArray(i, l).KeyPress, AddressOf updateInputSignalValueChar

                'Anadir components al tab panel (actualizar tablet)
                TabControl1.TabPages(i).Controls.Add(labelNameArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelParsedValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(imageValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelMinAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelMaxAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(textValueArray(i, l))

                l = l + 1 'Actualizar acumulado de signals
                vertical_location = vertical_location + 25 'Siguiente salto línea
            Next


            'CHAR OUTPUT (VIRTUAL MODULE) -> "grupo" 6
            vertical_location = vertical_location + 10
            ' Char outputs on the virtual module use type code 4.
            Dim label_char_output_virtual As Label = New Label()
            label_char_output_virtual.Font = New Font("Arial", 8, FontStyle.Bold)
            label_char_output_virtual.Text = "CHAR OUTPUT (VIRTUAL MODULE)"
            label_char_output_virtual.Location = New Point(10, vertical_location)
            label_char_output_virtual.Width = 300
            TabControl1.TabPages(i).Controls.Add(label_char_output_virtual)

            'Siguiente línea
            vertical_location = vertical_location + 30

            'Procesar señales del grupo (hasta 201 por módulo)
            For j = 0 To 200

                'Inicializar componentes (para cada señal)
                labelNameArray(i, l) = New Label()
                labelAnalogValueArray(i, l) = New Label()
                labelParsedValueArray(i, l) = New Label()
                labelMinAnalogValueArray(i, l) = New Label()
                labelMaxAnalogValueArray(i, l) = New Label()
                imageValueArray(i, l) = New PictureBox()
                textValueArray(i, l) = New TextBox()

                'Leer nombre de señal
                Dim signal_name As IntPtr = getSignalName_SMKBabel(i, 4, j)
                Dim s_signalname As String = Marshal.PtrToStringAnsi(signal_name)
                If StrComp(s_signalname, "END", CompareMethod.Binary) = 0 Or StrComp(s_signalname, "", CompareMethod.Binary) = 0 Then
                    Exit For 'Salir de contador (loop leer signals) cuando encuentre END
                End If

                'Actualizar nombre de signal
                labelNameArray(i, l).Text = "" & s_signalname
                labelNameArray(i, l).Width = 200
                labelNameArray(i, l).Location = New Point(10, vertical_location)
                labelNameArray(i, l).TextAlign = ContentAlignment.MiddleRight

                'Actualizar valore de signal
                labelParsedValueArray(i, l).Text = "" & getValue_SMKBabel(s_signalname)
                labelParsedValueArray(i, l).Width = 50
                labelParsedValueArray(i, l).Location = New Point(240, vertical_location)
                labelParsedValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelParsedValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelParsedValueArray(i, l).Font = New Font("Arial", 10, FontStyle.Bold)

                'Actualizar valore de señal RAW
                labelAnalogValueArray(i, l).Text = "" & getAIValueForCalibration_SMKBabel(s_signalname)
                labelAnalogValueArray(i, l).Width = 50
                labelAnalogValueArray(i, l).Location = New Point(300, vertical_location)
                labelAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelAnalogValueArray(i, l).Enabled = False 'Deshabilitado hasta inicialización

                'Actualizar barra de estado
                imageValueArray(i, l).BackColor = Color.Green
                imageValueArray(i, l).Height = 24
                imageValueArray(i, l).Width = 250 'Ancho máximo barra
                imageValueArray(i, l).Location = New Point(360, vertical_location)
                imageValueArray(i, l).Visible = False

                'Valor máximo calibración analógica
                labelMaxAnalogValueArray(i, l).Text = "0"
                labelMaxAnalogValueArray(i, l).Width = 50
                labelMaxAnalogValueArray(i, l).Location = New Point(620, vertical_location)
                labelMaxAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelMaxAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelMaxAnalogValueArray(i, l).Enabled = False

                'Valor mínimo calibración analógica
                labelMinAnalogValueArray(i, l).Text = "0"
                labelMinAnalogValueArray(i, l).Width = 50
                labelMinAnalogValueArray(i, l).Location = New Point(680, vertical_location)
                labelMinAnalogValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                labelMinAnalogValueArray(i, l).TextAlign = ContentAlignment.MiddleCenter
                labelMinAnalogValueArray(i, l).Enabled = False

                'Actualizar value-textbox.Name con s_signalname
                textValueArray(i, l).Text = ""
                textValueArray(i, l).Width = 100
                textValueArray(i, l).Location = New Point(740, vertical_location)
                textValueArray(i, l).BorderStyle = BorderStyle.FixedSingle
                textValueArray(i, l).TextAlign = HorizontalAlignment.Left
                textValueArray(i, l).Enabled = True
                textValueArray(i, l).Name = s_signalname
                ' This group writes on LostFocus only, so nothing is sent while typing. Leaving
                ' the box sends its whole text even if it did not change.
                AddHandler textValueArray(i, l).LostFocus, AddressOf updateInputSignalValueChar

                'Anadir components al tab panel (actualizar tablet)
                TabControl1.TabPages(i).Controls.Add(labelNameArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelParsedValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(imageValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelMinAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(labelMaxAnalogValueArray(i, l))
                TabControl1.TabPages(i).Controls.Add(textValueArray(i, l))

                l = l + 1 'Actualizar acumulado de signals
                vertical_location = vertical_location + 25 'Siguiente salto línea
            Next



        Next

        'Lanzar el timer para gestionar el firmware cada XXms
        Timer1.Enabled = True


    End Sub

    Private Sub Label1_LostFocus(sender As Object, e As EventArgs) Handles Label1.LostFocus

    End Sub

    Private Sub Label3_LostFocus(sender As Object, e As EventArgs) Handles Label3.LostFocus

    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Reads the sender text box as a whole number and writes it to the driver under the box's
    ''' Name. For example, "42" sends 42, while "4.5", "abc" or an empty box fail Integer.Parse and
    ''' send 0. Binary-input, binary-output and numeric/PWM rows use this handler.
    ''' </summary>
    Public Sub updateInputSignalValueNumber(sender As Object, e As EventArgs)
        'Actualizar valor en json-bulk (excepto señales comunicación)
        Dim int_value As Integer = 0
        Try
            ' The cast relies on the sender being a TextBox, which is true for every place
            ' fMain_Load attaches this handler.
            int_value = Integer.Parse(CType(sender, TextBox).Text)
        Catch ex As Exception
            int_value = 0 'Si se escribe una letrqa, resetear a valor cero.
        End Try

        'Actualizar valor de señal en cache bulk-json/tablet
        setValue_SMKBabel(CType(sender, TextBox).Name, int_value)

    End Sub

    ''' <summary>
    ''' Sends the text box contents unchanged, with no parsing, under the box's Name. Physical char
    ''' rows call it on Validated and KeyPress; virtual char rows call it on LostFocus.
    ''' </summary>
    Public Sub updateInputSignalValueChar(sender As Object, e As EventArgs)
        'Actualizar valor de señal en cache bulk-json
        setValueChar_SMKBabel(CType(sender, TextBox).Name, CType(sender, TextBox).Text)

    End Sub

    ''' <summary>
    ''' Handles every CALIBRATE button. It finds the row from the button's Name and asks the driver
    ''' to calibrate that signal between the MIN and MAX values seen so far.
    ''' </summary>
    Public Sub calibrateSignal(sender As Object, e As EventArgs)

        'Realizar calibración
        Dim arrayText As String
        arrayText = CType(sender, Button).Name

        ' Split with no delimiter breaks on spaces, so "2 14" gives words(0) = "2" for the module
        ' and words(1) = "14" for the slot.
        Dim words As String() = Split(arrayText)
        ' The index strings are converted implicitly to Integer and the MIN/MAX texts to Single.
        ' For example, MIN "0.12" and MAX "4.87" reach the driver as 0.12 and 4.87 for the signal
        ' named in that row's name label.
        Dim res As Integer = setCalibration_SMKBabel(labelNameArray(words(0), words(1)).Text, labelMinAnalogValueArray(words(0), words(1)).Text, labelMaxAnalogValueArray(words(0), words(1)).Text)
        ' A result below 1 is taken as the driver refusing the calibration, which the message puts
        ' down to a MAX/MIN range that is too narrow.
        If res < 1 Then
            MsgBox("Error. Rango insuficiente MAX/MIN para calibrar")
        End If

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged

    End Sub


    ''' <summary>
    ''' On each tick, re-reads binary-input and analog-input values for every module and refreshes
    ''' their labels, analog name colors, raw readings, MIN/MAX extremes and bar widths. It walks
    ''' types 1 and 2 exactly as fMain_Load did, so k reaches the same slots. Output groups are not
    ''' refreshed here.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        'Declaración
        Dim i As Integer = 0
        Dim j As Integer = 0
        ' k mirrors the l counter of the load code. It is reset for each module and shared by both
        ' loops below.
        Dim k As Integer = 0

        'Iterar la lista de módulos (tabs) actualizando la tablet
        For i = 0 To getModuleNumber_SMKBabel()
            k = 0 'Índice acumulado de señales del módulo

            For j = 0 To 200

                'Leer señales de entrada binaria (tipo 1)
                Dim signal_name As IntPtr = getSignalName_SMKBabel(i, 1, j)
                ' The name is read again only to find where the group ends; values are then looked
                ' up using the name stored in labelNameArray at slot k.
                Dim s_signalname As String = Marshal.PtrToStringAnsi(signal_name)

                'Si es el END, salir y actualizar el siguiente tipo de señal
                If StrComp(s_signalname, "END", CompareMethod.Binary) = 0 Or StrComp(s_signalname, "", CompareMethod.Binary) = 0 Then
                    Exit For 'Salir de bucle
                End If

                'Actualizar controls en la tablet con el valor de cada señal parseada
                labelParsedValueArray(i, k).Text = "" & Math.Round(getValue_SMKBabel(labelNameArray(i, k).Text), 2)
                ' k advances once per binary input, so the analog loop below starts at the right
                ' slot.
                k = k + 1

            Next

            ' Continues from where the binary loop stopped, so k moves into the analog slots. For
            ' example, with 3 binary inputs, the first analog input is refreshed at k = 3.
            For j = 0 To 200

                'Leer señales de entrada analógica (tipo 2)
                Dim signal_name As IntPtr = getSignalName_SMKBabel(i, 2, j)
                Dim s_signalname As String = Marshal.PtrToStringAnsi(signal_name)

                'Si es el END, salir y actualizar el siguiente tipo de señal
                If StrComp(s_signalname, "END", CompareMethod.Binary) = 0 Or StrComp(s_signalname, "", CompareMethod.Binary) = 0 Then
                    Exit For 'Salir de bucle
                End If

                'Actualizar controls en la tablet con el valor de cada señal parseada
                labelParsedValueArray(i, k).Text = "" & Math.Round(getValue_SMKBabel(labelNameArray(i, k).Text), 2)

                'Actualizar color del nombre según el valor de la señal
                If getValue_SMKBabel(labelNameArray(i, k).Text) > 0.001 Then
                    ' Any value above 0.001 turns the signal name red; zero, negative values and
                    ' smaller values leave it black.
                    labelNameArray(i, k).ForeColor = Color.Red
                Else
                    labelNameArray(i, k).ForeColor = Color.Black
                End If

                'Actualizar valor analógico (RAW value)
                labelAnalogValueArray(i, k).Text = "" & Math.Round(getAIValueForCalibration_SMKBabel(labelNameArray(i, k).Text), 2)

                'Actualizar valores MAX/MIN calibración
                Dim maxAnalog As Single = CType(labelMaxAnalogValueArray(i, k).Text, Single)
                ' MAX and MIN are read back from their label text, so these labels are the only
                ' place the observed extremes are kept.
                Dim minAnalog As Single = CType(labelMinAnalogValueArray(i, k).Text, Single)

                ' The raw reading is fetched again for each comparison and each write, so the
                ' value compared and the value written come from separate driver calls.
                If getAIValueForCalibration_SMKBabel(labelNameArray(i, k).Text) > maxAnalog Then
                    labelMaxAnalogValueArray(i, k).Text = "" & Math.Round(getAIValueForCalibration_SMKBabel(labelNameArray(i, k).Text), 2)
                End If

                ' MIN only moves down, in the same way that MAX only moves up above.
                If getAIValueForCalibration_SMKBabel(labelNameArray(i, k).Text) < minAnalog Then
                    labelMinAnalogValueArray(i, k).Text = "" & Math.Round(getAIValueForCalibration_SMKBabel(labelNameArray(i, k).Text), 2)
                End If

                'Actualizar indicadores reales de barra de valores
                Dim longResult As Single = 250 * getValue_SMKBabel(labelNameArray(i, k).Text) 'Valor calculado indicador barra
                ' A value of 1 fills the 250-pixel bar. For example, 0.4 gives 100 pixels, while
                ' 1.7 gives 425 and is capped at 250.
                If longResult > 250 Then
                    longResult = 250 'Resetearlo si no encaja
                End If

                'Actualizar controls en la tablet (barras indicadoras)
                imageValueArray(i, k).Width = CInt(longResult) 'Length máxima 250px

                'Saltar a siguiente señal
                k = k + 1

            Next
        Next

    End Sub

End Class
