<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmU3800_Ext_SG_VCorrection
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GrpVCorr = New System.Windows.Forms.GroupBox
        Me.Btn_VCorrAbort = New System.Windows.Forms.Button
        Me.Rad_VCorr_Type2 = New System.Windows.Forms.RadioButton
        Me.Rad_VCorr_Type1 = New System.Windows.Forms.RadioButton
        Me.Txt_SG_Out_Level = New System.Windows.Forms.TextBox
        Me.Label_Unit = New System.Windows.Forms.Label
        Me.Label_SG_Output_Level = New System.Windows.Forms.Label
        Me.Lbl_SG_Current_Freq = New System.Windows.Forms.Label
        Me.Lbl_SG_End_Freq = New System.Windows.Forms.Label
        Me.Lbl_SG_Step_Freq = New System.Windows.Forms.Label
        Me.Lbl_SG_Start_Freq = New System.Windows.Forms.Label
        Me.Lbl_Count = New System.Windows.Forms.Label
        Me.Label_SG_Current_Freq = New System.Windows.Forms.Label
        Me.Label_SG_End_Freq = New System.Windows.Forms.Label
        Me.Label_SG_Step_Freq = New System.Windows.Forms.Label
        Me.Label_SG_Start_Freq = New System.Windows.Forms.Label
        Me.Btn_VCorrStart = New System.Windows.Forms.Button
        Me.GrpTCPIP = New System.Windows.Forms.GroupBox
        Me.Txt_U38_IP_Address = New System.Windows.Forms.TextBox
        Me.Txt_SG_IP_Address = New System.Windows.Forms.TextBox
        Me.Lbl_U38_TCPIP_Address = New System.Windows.Forms.Label
        Me.Lbl_SG_TCPIP_Address = New System.Windows.Forms.Label
        Me.GrpVCorr.SuspendLayout()
        Me.GrpTCPIP.SuspendLayout()
        Me.SuspendLayout()
        '
        'GrpVCorr
        '
        Me.GrpVCorr.Controls.Add(Me.Btn_VCorrAbort)
        Me.GrpVCorr.Controls.Add(Me.Rad_VCorr_Type2)
        Me.GrpVCorr.Controls.Add(Me.Rad_VCorr_Type1)
        Me.GrpVCorr.Controls.Add(Me.Txt_SG_Out_Level)
        Me.GrpVCorr.Controls.Add(Me.Label_Unit)
        Me.GrpVCorr.Controls.Add(Me.Label_SG_Output_Level)
        Me.GrpVCorr.Controls.Add(Me.Lbl_SG_Current_Freq)
        Me.GrpVCorr.Controls.Add(Me.Lbl_SG_End_Freq)
        Me.GrpVCorr.Controls.Add(Me.Lbl_SG_Step_Freq)
        Me.GrpVCorr.Controls.Add(Me.Lbl_SG_Start_Freq)
        Me.GrpVCorr.Controls.Add(Me.Lbl_Count)
        Me.GrpVCorr.Controls.Add(Me.Label_SG_Current_Freq)
        Me.GrpVCorr.Controls.Add(Me.Label_SG_End_Freq)
        Me.GrpVCorr.Controls.Add(Me.Label_SG_Step_Freq)
        Me.GrpVCorr.Controls.Add(Me.Label_SG_Start_Freq)
        Me.GrpVCorr.Controls.Add(Me.Btn_VCorrStart)
        Me.GrpVCorr.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrpVCorr.Location = New System.Drawing.Point(24, 105)
        Me.GrpVCorr.Name = "GrpVCorr"
        Me.GrpVCorr.Size = New System.Drawing.Size(296, 241)
        Me.GrpVCorr.TabIndex = 6
        Me.GrpVCorr.TabStop = False
        Me.GrpVCorr.Text = "Vector Correction"
        '
        'Btn_VCorrAbort
        '
        Me.Btn_VCorrAbort.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_VCorrAbort.Location = New System.Drawing.Point(168, 196)
        Me.Btn_VCorrAbort.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Btn_VCorrAbort.Name = "Btn_VCorrAbort"
        Me.Btn_VCorrAbort.Size = New System.Drawing.Size(84, 39)
        Me.Btn_VCorrAbort.TabIndex = 16
        Me.Btn_VCorrAbort.Text = "Abort"
        Me.Btn_VCorrAbort.UseVisualStyleBackColor = True
        '
        'Rad_VCorr_Type2
        '
        Me.Rad_VCorr_Type2.AutoSize = True
        Me.Rad_VCorr_Type2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rad_VCorr_Type2.Location = New System.Drawing.Point(195, 27)
        Me.Rad_VCorr_Type2.Name = "Rad_VCorr_Type2"
        Me.Rad_VCorr_Type2.Size = New System.Drawing.Size(71, 20)
        Me.Rad_VCorr_Type2.TabIndex = 15
        Me.Rad_VCorr_Type2.Text = "InBand"
        Me.Rad_VCorr_Type2.UseVisualStyleBackColor = True
        '
        'Rad_VCorr_Type1
        '
        Me.Rad_VCorr_Type1.AutoSize = True
        Me.Rad_VCorr_Type1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rad_VCorr_Type1.Location = New System.Drawing.Point(27, 27)
        Me.Rad_VCorr_Type1.Name = "Rad_VCorr_Type1"
        Me.Rad_VCorr_Type1.Size = New System.Drawing.Size(114, 20)
        Me.Rad_VCorr_Type1.TabIndex = 14
        Me.Rad_VCorr_Type1.Text = "Specific Span"
        Me.Rad_VCorr_Type1.UseVisualStyleBackColor = True
        '
        'Txt_SG_Out_Level
        '
        Me.Txt_SG_Out_Level.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_SG_Out_Level.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.Txt_SG_Out_Level.Location = New System.Drawing.Point(211, 169)
        Me.Txt_SG_Out_Level.Name = "Txt_SG_Out_Level"
        Me.Txt_SG_Out_Level.Size = New System.Drawing.Size(41, 22)
        Me.Txt_SG_Out_Level.TabIndex = 13
        Me.Txt_SG_Out_Level.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label_Unit
        '
        Me.Label_Unit.AutoSize = True
        Me.Label_Unit.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Unit.Location = New System.Drawing.Point(255, 174)
        Me.Label_Unit.Name = "Label_Unit"
        Me.Label_Unit.Size = New System.Drawing.Size(35, 16)
        Me.Label_Unit.TabIndex = 12
        Me.Label_Unit.Text = "dBm"
        '
        'Label_SG_Output_Level
        '
        Me.Label_SG_Output_Level.AutoSize = True
        Me.Label_SG_Output_Level.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SG_Output_Level.Location = New System.Drawing.Point(106, 174)
        Me.Label_SG_Output_Level.Name = "Label_SG_Output_Level"
        Me.Label_SG_Output_Level.Size = New System.Drawing.Size(103, 16)
        Me.Label_SG_Output_Level.TabIndex = 11
        Me.Label_SG_Output_Level.Text = "SG Output Level"
        '
        'Lbl_SG_Current_Freq
        '
        Me.Lbl_SG_Current_Freq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl_SG_Current_Freq.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_SG_Current_Freq.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Lbl_SG_Current_Freq.Location = New System.Drawing.Point(153, 142)
        Me.Lbl_SG_Current_Freq.Name = "Lbl_SG_Current_Freq"
        Me.Lbl_SG_Current_Freq.Size = New System.Drawing.Size(137, 22)
        Me.Lbl_SG_Current_Freq.TabIndex = 10
        Me.Lbl_SG_Current_Freq.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Lbl_SG_End_Freq
        '
        Me.Lbl_SG_End_Freq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl_SG_End_Freq.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_SG_End_Freq.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Lbl_SG_End_Freq.Location = New System.Drawing.Point(153, 115)
        Me.Lbl_SG_End_Freq.Name = "Lbl_SG_End_Freq"
        Me.Lbl_SG_End_Freq.Size = New System.Drawing.Size(137, 22)
        Me.Lbl_SG_End_Freq.TabIndex = 9
        Me.Lbl_SG_End_Freq.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Lbl_SG_Step_Freq
        '
        Me.Lbl_SG_Step_Freq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl_SG_Step_Freq.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_SG_Step_Freq.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Lbl_SG_Step_Freq.Location = New System.Drawing.Point(153, 88)
        Me.Lbl_SG_Step_Freq.Name = "Lbl_SG_Step_Freq"
        Me.Lbl_SG_Step_Freq.Size = New System.Drawing.Size(137, 22)
        Me.Lbl_SG_Step_Freq.TabIndex = 8
        Me.Lbl_SG_Step_Freq.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Lbl_SG_Start_Freq
        '
        Me.Lbl_SG_Start_Freq.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Lbl_SG_Start_Freq.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_SG_Start_Freq.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Lbl_SG_Start_Freq.Location = New System.Drawing.Point(153, 61)
        Me.Lbl_SG_Start_Freq.Name = "Lbl_SG_Start_Freq"
        Me.Lbl_SG_Start_Freq.Size = New System.Drawing.Size(137, 22)
        Me.Lbl_SG_Start_Freq.TabIndex = 7
        Me.Lbl_SG_Start_Freq.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Lbl_Count
        '
        Me.Lbl_Count.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Count.Location = New System.Drawing.Point(10, 174)
        Me.Lbl_Count.Name = "Lbl_Count"
        Me.Lbl_Count.Size = New System.Drawing.Size(99, 23)
        Me.Lbl_Count.TabIndex = 6
        Me.Lbl_Count.Text = "/"
        Me.Lbl_Count.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label_SG_Current_Freq
        '
        Me.Label_SG_Current_Freq.AutoSize = True
        Me.Label_SG_Current_Freq.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SG_Current_Freq.Location = New System.Drawing.Point(7, 143)
        Me.Label_SG_Current_Freq.Name = "Label_SG_Current_Freq"
        Me.Label_SG_Current_Freq.Size = New System.Drawing.Size(138, 16)
        Me.Label_SG_Current_Freq.TabIndex = 5
        Me.Label_SG_Current_Freq.Text = "SG Current Frequency"
        '
        'Label_SG_End_Freq
        '
        Me.Label_SG_End_Freq.AutoSize = True
        Me.Label_SG_End_Freq.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SG_End_Freq.Location = New System.Drawing.Point(7, 116)
        Me.Label_SG_End_Freq.Name = "Label_SG_End_Freq"
        Me.Label_SG_End_Freq.Size = New System.Drawing.Size(119, 16)
        Me.Label_SG_End_Freq.TabIndex = 4
        Me.Label_SG_End_Freq.Text = "SG End Frequency"
        '
        'Label_SG_Step_Freq
        '
        Me.Label_SG_Step_Freq.AutoSize = True
        Me.Label_SG_Step_Freq.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SG_Step_Freq.Location = New System.Drawing.Point(7, 89)
        Me.Label_SG_Step_Freq.Name = "Label_SG_Step_Freq"
        Me.Label_SG_Step_Freq.Size = New System.Drawing.Size(123, 16)
        Me.Label_SG_Step_Freq.TabIndex = 3
        Me.Label_SG_Step_Freq.Text = "SG Step Frequency"
        '
        'Label_SG_Start_Freq
        '
        Me.Label_SG_Start_Freq.AutoSize = True
        Me.Label_SG_Start_Freq.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SG_Start_Freq.Location = New System.Drawing.Point(7, 62)
        Me.Label_SG_Start_Freq.Name = "Label_SG_Start_Freq"
        Me.Label_SG_Start_Freq.Size = New System.Drawing.Size(124, 16)
        Me.Label_SG_Start_Freq.TabIndex = 2
        Me.Label_SG_Start_Freq.Text = "SG Start Frequency"
        '
        'Btn_VCorrStart
        '
        Me.Btn_VCorrStart.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_VCorrStart.Location = New System.Drawing.Point(25, 196)
        Me.Btn_VCorrStart.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Btn_VCorrStart.Name = "Btn_VCorrStart"
        Me.Btn_VCorrStart.Size = New System.Drawing.Size(84, 39)
        Me.Btn_VCorrStart.TabIndex = 1
        Me.Btn_VCorrStart.Text = "Start"
        Me.Btn_VCorrStart.UseVisualStyleBackColor = True
        '
        'GrpTCPIP
        '
        Me.GrpTCPIP.Controls.Add(Me.Txt_U38_IP_Address)
        Me.GrpTCPIP.Controls.Add(Me.Txt_SG_IP_Address)
        Me.GrpTCPIP.Controls.Add(Me.Lbl_U38_TCPIP_Address)
        Me.GrpTCPIP.Controls.Add(Me.Lbl_SG_TCPIP_Address)
        Me.GrpTCPIP.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GrpTCPIP.Location = New System.Drawing.Point(24, 12)
        Me.GrpTCPIP.Name = "GrpTCPIP"
        Me.GrpTCPIP.Size = New System.Drawing.Size(296, 87)
        Me.GrpTCPIP.TabIndex = 7
        Me.GrpTCPIP.TabStop = False
        Me.GrpTCPIP.Text = "TCP/IP"
        '
        'Txt_U38_IP_Address
        '
        Me.Txt_U38_IP_Address.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_U38_IP_Address.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.Txt_U38_IP_Address.Location = New System.Drawing.Point(153, 52)
        Me.Txt_U38_IP_Address.Name = "Txt_U38_IP_Address"
        Me.Txt_U38_IP_Address.Size = New System.Drawing.Size(137, 22)
        Me.Txt_U38_IP_Address.TabIndex = 15
        Me.Txt_U38_IP_Address.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Txt_SG_IP_Address
        '
        Me.Txt_SG_IP_Address.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_SG_IP_Address.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.Txt_SG_IP_Address.Location = New System.Drawing.Point(153, 25)
        Me.Txt_SG_IP_Address.Name = "Txt_SG_IP_Address"
        Me.Txt_SG_IP_Address.Size = New System.Drawing.Size(137, 22)
        Me.Txt_SG_IP_Address.TabIndex = 14
        Me.Txt_SG_IP_Address.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lbl_U38_TCPIP_Address
        '
        Me.Lbl_U38_TCPIP_Address.AutoSize = True
        Me.Lbl_U38_TCPIP_Address.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_U38_TCPIP_Address.Location = New System.Drawing.Point(40, 55)
        Me.Lbl_U38_TCPIP_Address.Name = "Lbl_U38_TCPIP_Address"
        Me.Lbl_U38_TCPIP_Address.Size = New System.Drawing.Size(113, 16)
        Me.Lbl_U38_TCPIP_Address.TabIndex = 4
        Me.Lbl_U38_TCPIP_Address.Text = "U3800 IP Address"
        '
        'Lbl_SG_TCPIP_Address
        '
        Me.Lbl_SG_TCPIP_Address.AutoSize = True
        Me.Lbl_SG_TCPIP_Address.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_SG_TCPIP_Address.Location = New System.Drawing.Point(40, 30)
        Me.Lbl_SG_TCPIP_Address.Name = "Lbl_SG_TCPIP_Address"
        Me.Lbl_SG_TCPIP_Address.Size = New System.Drawing.Size(111, 16)
        Me.Lbl_SG_TCPIP_Address.TabIndex = 3
        Me.Lbl_SG_TCPIP_Address.Text = "    SG IP Address"
        '
        'frmU3800_Ext_SG_VCorrection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(348, 358)
        Me.Controls.Add(Me.GrpTCPIP)
        Me.Controls.Add(Me.GrpVCorr)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmU3800_Ext_SG_VCorrection"
        Me.Text = "U3800 External SG Vector Correction"
        Me.GrpVCorr.ResumeLayout(False)
        Me.GrpVCorr.PerformLayout()
        Me.GrpTCPIP.ResumeLayout(False)
        Me.GrpTCPIP.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpVCorr As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_VCorrAbort As System.Windows.Forms.Button
    Friend WithEvents Rad_VCorr_Type2 As System.Windows.Forms.RadioButton
    Friend WithEvents Rad_VCorr_Type1 As System.Windows.Forms.RadioButton
    Friend WithEvents Txt_SG_Out_Level As System.Windows.Forms.TextBox
    Friend WithEvents Label_Unit As System.Windows.Forms.Label
    Friend WithEvents Label_SG_Output_Level As System.Windows.Forms.Label
    Friend WithEvents Lbl_SG_Current_Freq As System.Windows.Forms.Label
    Friend WithEvents Lbl_SG_End_Freq As System.Windows.Forms.Label
    Friend WithEvents Lbl_SG_Step_Freq As System.Windows.Forms.Label
    Friend WithEvents Lbl_SG_Start_Freq As System.Windows.Forms.Label
    Friend WithEvents Lbl_Count As System.Windows.Forms.Label
    Friend WithEvents Label_SG_Current_Freq As System.Windows.Forms.Label
    Friend WithEvents Label_SG_End_Freq As System.Windows.Forms.Label
    Friend WithEvents Label_SG_Step_Freq As System.Windows.Forms.Label
    Friend WithEvents Label_SG_Start_Freq As System.Windows.Forms.Label
    Friend WithEvents Btn_VCorrStart As System.Windows.Forms.Button
    Friend WithEvents GrpTCPIP As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_U38_IP_Address As System.Windows.Forms.TextBox
    Friend WithEvents Txt_SG_IP_Address As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_U38_TCPIP_Address As System.Windows.Forms.Label
    Friend WithEvents Lbl_SG_TCPIP_Address As System.Windows.Forms.Label

End Class
