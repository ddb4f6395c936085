<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LambdaEdit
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LambdaEdit))
        Me.EditLambdaLBL = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.EditUserLambdaBTN1 = New System.Windows.Forms.Button()
        Me.EditUserLambdaBTN2 = New System.Windows.Forms.Button()
        Me.EditUserLambdaBTN3 = New System.Windows.Forms.Button()
        Me.EditUserLambdaBTN4 = New System.Windows.Forms.Button()
        Me.EditUserLambdaBTN5 = New System.Windows.Forms.Button()
        Me.EditUserLambdaBTN6 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Cancel2 = New System.Windows.Forms.Button()
        Me.Ok2 = New System.Windows.Forms.Button()
        Me.Cancel3 = New System.Windows.Forms.Button()
        Me.Ok3 = New System.Windows.Forms.Button()
        Me.Cancel6 = New System.Windows.Forms.Button()
        Me.Ok6 = New System.Windows.Forms.Button()
        Me.Cancel5 = New System.Windows.Forms.Button()
        Me.Ok5 = New System.Windows.Forms.Button()
        Me.Cancel4 = New System.Windows.Forms.Button()
        Me.Ok4 = New System.Windows.Forms.Button()
        Me.UserLambdaTXT2 = New System.Windows.Forms.TextBox()
        Me.UserLambdaTXT6 = New System.Windows.Forms.TextBox()
        Me.UserLambdaTXT5 = New System.Windows.Forms.TextBox()
        Me.UserLambdaTXT3 = New System.Windows.Forms.TextBox()
        Me.UserLambdaTXT4 = New System.Windows.Forms.TextBox()
        Me.Cancel1 = New System.Windows.Forms.Button()
        Me.Ok1 = New System.Windows.Forms.Button()
        Me.UserLambdaTXT1 = New System.Windows.Forms.TextBox()
        Me.UserLambdaBTN1 = New System.Windows.Forms.CheckBox()
        Me.UserLambdaBTN2 = New System.Windows.Forms.CheckBox()
        Me.UserLambdaBTN3 = New System.Windows.Forms.CheckBox()
        Me.UserLambdaBTN4 = New System.Windows.Forms.CheckBox()
        Me.UserLambdaBTN5 = New System.Windows.Forms.CheckBox()
        Me.UserLambdaBTN6 = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.FixedLambdaBTN2 = New System.Windows.Forms.CheckBox()
        Me.FixedLambdaBTN3 = New System.Windows.Forms.CheckBox()
        Me.FixedLambdaBTN4 = New System.Windows.Forms.CheckBox()
        Me.FixedLambdaBTN1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'EditLambdaLBL
        '
        Me.EditLambdaLBL.AutoSize = True
        Me.EditLambdaLBL.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditLambdaLBL.Location = New System.Drawing.Point(13, 28)
        Me.EditLambdaLBL.Name = "EditLambdaLBL"
        Me.EditLambdaLBL.Size = New System.Drawing.Size(231, 19)
        Me.EditLambdaLBL.TabIndex = 0
        Me.EditLambdaLBL.Text = "Edit Lambda from --- nm to ---- nm"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1500
        '
        'EditUserLambdaBTN1
        '
        Me.EditUserLambdaBTN1.Enabled = False
        Me.EditUserLambdaBTN1.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditUserLambdaBTN1.Location = New System.Drawing.Point(184, 61)
        Me.EditUserLambdaBTN1.Name = "EditUserLambdaBTN1"
        Me.EditUserLambdaBTN1.Size = New System.Drawing.Size(82, 33)
        Me.EditUserLambdaBTN1.TabIndex = 38
        Me.EditUserLambdaBTN1.Text = "Edit nm"
        Me.EditUserLambdaBTN1.UseVisualStyleBackColor = True
        '
        'EditUserLambdaBTN2
        '
        Me.EditUserLambdaBTN2.Enabled = False
        Me.EditUserLambdaBTN2.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditUserLambdaBTN2.Location = New System.Drawing.Point(184, 99)
        Me.EditUserLambdaBTN2.Name = "EditUserLambdaBTN2"
        Me.EditUserLambdaBTN2.Size = New System.Drawing.Size(82, 33)
        Me.EditUserLambdaBTN2.TabIndex = 39
        Me.EditUserLambdaBTN2.Text = "Edit nm"
        Me.EditUserLambdaBTN2.UseVisualStyleBackColor = True
        '
        'EditUserLambdaBTN3
        '
        Me.EditUserLambdaBTN3.Enabled = False
        Me.EditUserLambdaBTN3.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditUserLambdaBTN3.Location = New System.Drawing.Point(184, 137)
        Me.EditUserLambdaBTN3.Name = "EditUserLambdaBTN3"
        Me.EditUserLambdaBTN3.Size = New System.Drawing.Size(82, 33)
        Me.EditUserLambdaBTN3.TabIndex = 40
        Me.EditUserLambdaBTN3.Text = "Edit nm"
        Me.EditUserLambdaBTN3.UseVisualStyleBackColor = True
        '
        'EditUserLambdaBTN4
        '
        Me.EditUserLambdaBTN4.Enabled = False
        Me.EditUserLambdaBTN4.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditUserLambdaBTN4.Location = New System.Drawing.Point(184, 175)
        Me.EditUserLambdaBTN4.Name = "EditUserLambdaBTN4"
        Me.EditUserLambdaBTN4.Size = New System.Drawing.Size(82, 33)
        Me.EditUserLambdaBTN4.TabIndex = 41
        Me.EditUserLambdaBTN4.Text = "Edit nm"
        Me.EditUserLambdaBTN4.UseVisualStyleBackColor = True
        '
        'EditUserLambdaBTN5
        '
        Me.EditUserLambdaBTN5.Enabled = False
        Me.EditUserLambdaBTN5.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditUserLambdaBTN5.Location = New System.Drawing.Point(184, 213)
        Me.EditUserLambdaBTN5.Name = "EditUserLambdaBTN5"
        Me.EditUserLambdaBTN5.Size = New System.Drawing.Size(82, 33)
        Me.EditUserLambdaBTN5.TabIndex = 42
        Me.EditUserLambdaBTN5.Text = "Edit nm"
        Me.EditUserLambdaBTN5.UseVisualStyleBackColor = True
        '
        'EditUserLambdaBTN6
        '
        Me.EditUserLambdaBTN6.Enabled = False
        Me.EditUserLambdaBTN6.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditUserLambdaBTN6.Location = New System.Drawing.Point(184, 251)
        Me.EditUserLambdaBTN6.Name = "EditUserLambdaBTN6"
        Me.EditUserLambdaBTN6.Size = New System.Drawing.Size(82, 33)
        Me.EditUserLambdaBTN6.TabIndex = 43
        Me.EditUserLambdaBTN6.Text = "Edit nm"
        Me.EditUserLambdaBTN6.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Cancel2)
        Me.GroupBox1.Controls.Add(Me.Ok2)
        Me.GroupBox1.Controls.Add(Me.Cancel3)
        Me.GroupBox1.Controls.Add(Me.Ok3)
        Me.GroupBox1.Controls.Add(Me.Cancel6)
        Me.GroupBox1.Controls.Add(Me.Ok6)
        Me.GroupBox1.Controls.Add(Me.Cancel5)
        Me.GroupBox1.Controls.Add(Me.Ok5)
        Me.GroupBox1.Controls.Add(Me.Cancel4)
        Me.GroupBox1.Controls.Add(Me.Ok4)
        Me.GroupBox1.Controls.Add(Me.UserLambdaTXT2)
        Me.GroupBox1.Controls.Add(Me.UserLambdaTXT6)
        Me.GroupBox1.Controls.Add(Me.UserLambdaTXT5)
        Me.GroupBox1.Controls.Add(Me.UserLambdaTXT3)
        Me.GroupBox1.Controls.Add(Me.UserLambdaTXT4)
        Me.GroupBox1.Controls.Add(Me.Cancel1)
        Me.GroupBox1.Controls.Add(Me.Ok1)
        Me.GroupBox1.Controls.Add(Me.EditUserLambdaBTN2)
        Me.GroupBox1.Controls.Add(Me.EditUserLambdaBTN6)
        Me.GroupBox1.Controls.Add(Me.UserLambdaTXT1)
        Me.GroupBox1.Controls.Add(Me.EditUserLambdaBTN3)
        Me.GroupBox1.Controls.Add(Me.EditUserLambdaBTN1)
        Me.GroupBox1.Controls.Add(Me.EditUserLambdaBTN5)
        Me.GroupBox1.Controls.Add(Me.EditUserLambdaBTN4)
        Me.GroupBox1.Controls.Add(Me.EditLambdaLBL)
        Me.GroupBox1.Controls.Add(Me.UserLambdaBTN1)
        Me.GroupBox1.Controls.Add(Me.UserLambdaBTN2)
        Me.GroupBox1.Controls.Add(Me.UserLambdaBTN3)
        Me.GroupBox1.Controls.Add(Me.UserLambdaBTN4)
        Me.GroupBox1.Controls.Add(Me.UserLambdaBTN5)
        Me.GroupBox1.Controls.Add(Me.UserLambdaBTN6)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(6, 23)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(274, 297)
        Me.GroupBox1.TabIndex = 44
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Editable Lambda"
        '
        'Cancel2
        '
        Me.Cancel2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel2.Location = New System.Drawing.Point(3, 100)
        Me.Cancel2.Name = "Cancel2"
        Me.Cancel2.Size = New System.Drawing.Size(48, 33)
        Me.Cancel2.TabIndex = 62
        Me.Cancel2.Text = "Cancel"
        Me.Cancel2.UseVisualStyleBackColor = True
        Me.Cancel2.Visible = False
        '
        'Ok2
        '
        Me.Ok2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ok2.Location = New System.Drawing.Point(54, 100)
        Me.Ok2.Name = "Ok2"
        Me.Ok2.Size = New System.Drawing.Size(36, 33)
        Me.Ok2.TabIndex = 61
        Me.Ok2.Text = "OK"
        Me.Ok2.UseVisualStyleBackColor = True
        Me.Ok2.Visible = False
        '
        'Cancel3
        '
        Me.Cancel3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel3.Location = New System.Drawing.Point(3, 139)
        Me.Cancel3.Name = "Cancel3"
        Me.Cancel3.Size = New System.Drawing.Size(48, 33)
        Me.Cancel3.TabIndex = 60
        Me.Cancel3.Text = "Cancel"
        Me.Cancel3.UseVisualStyleBackColor = True
        Me.Cancel3.Visible = False
        '
        'Ok3
        '
        Me.Ok3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ok3.Location = New System.Drawing.Point(54, 139)
        Me.Ok3.Name = "Ok3"
        Me.Ok3.Size = New System.Drawing.Size(36, 33)
        Me.Ok3.TabIndex = 59
        Me.Ok3.Text = "OK"
        Me.Ok3.UseVisualStyleBackColor = True
        Me.Ok3.Visible = False
        '
        'Cancel6
        '
        Me.Cancel6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel6.Location = New System.Drawing.Point(3, 251)
        Me.Cancel6.Name = "Cancel6"
        Me.Cancel6.Size = New System.Drawing.Size(48, 33)
        Me.Cancel6.TabIndex = 58
        Me.Cancel6.Text = "Cancel"
        Me.Cancel6.UseVisualStyleBackColor = True
        Me.Cancel6.Visible = False
        '
        'Ok6
        '
        Me.Ok6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ok6.Location = New System.Drawing.Point(54, 251)
        Me.Ok6.Name = "Ok6"
        Me.Ok6.Size = New System.Drawing.Size(36, 33)
        Me.Ok6.TabIndex = 57
        Me.Ok6.Text = "OK"
        Me.Ok6.UseVisualStyleBackColor = True
        Me.Ok6.Visible = False
        '
        'Cancel5
        '
        Me.Cancel5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel5.Location = New System.Drawing.Point(3, 213)
        Me.Cancel5.Name = "Cancel5"
        Me.Cancel5.Size = New System.Drawing.Size(48, 33)
        Me.Cancel5.TabIndex = 56
        Me.Cancel5.Text = "Cancel"
        Me.Cancel5.UseVisualStyleBackColor = True
        Me.Cancel5.Visible = False
        '
        'Ok5
        '
        Me.Ok5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ok5.Location = New System.Drawing.Point(54, 213)
        Me.Ok5.Name = "Ok5"
        Me.Ok5.Size = New System.Drawing.Size(36, 33)
        Me.Ok5.TabIndex = 55
        Me.Ok5.Text = "OK"
        Me.Ok5.UseVisualStyleBackColor = True
        Me.Ok5.Visible = False
        '
        'Cancel4
        '
        Me.Cancel4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel4.Location = New System.Drawing.Point(3, 175)
        Me.Cancel4.Name = "Cancel4"
        Me.Cancel4.Size = New System.Drawing.Size(48, 33)
        Me.Cancel4.TabIndex = 54
        Me.Cancel4.Text = "Cancel"
        Me.Cancel4.UseVisualStyleBackColor = True
        Me.Cancel4.Visible = False
        '
        'Ok4
        '
        Me.Ok4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ok4.Location = New System.Drawing.Point(54, 175)
        Me.Ok4.Name = "Ok4"
        Me.Ok4.Size = New System.Drawing.Size(36, 33)
        Me.Ok4.TabIndex = 53
        Me.Ok4.Text = "OK"
        Me.Ok4.UseVisualStyleBackColor = True
        Me.Ok4.Visible = False
        '
        'UserLambdaTXT2
        '
        Me.UserLambdaTXT2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserLambdaTXT2.Location = New System.Drawing.Point(108, 103)
        Me.UserLambdaTXT2.Name = "UserLambdaTXT2"
        Me.UserLambdaTXT2.Size = New System.Drawing.Size(57, 25)
        Me.UserLambdaTXT2.TabIndex = 50
        Me.UserLambdaTXT2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UserLambdaTXT2.Visible = False
        '
        'UserLambdaTXT6
        '
        Me.UserLambdaTXT6.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserLambdaTXT6.Location = New System.Drawing.Point(108, 255)
        Me.UserLambdaTXT6.Name = "UserLambdaTXT6"
        Me.UserLambdaTXT6.Size = New System.Drawing.Size(57, 25)
        Me.UserLambdaTXT6.TabIndex = 49
        Me.UserLambdaTXT6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UserLambdaTXT6.Visible = False
        '
        'UserLambdaTXT5
        '
        Me.UserLambdaTXT5.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserLambdaTXT5.Location = New System.Drawing.Point(108, 217)
        Me.UserLambdaTXT5.Name = "UserLambdaTXT5"
        Me.UserLambdaTXT5.Size = New System.Drawing.Size(57, 25)
        Me.UserLambdaTXT5.TabIndex = 48
        Me.UserLambdaTXT5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UserLambdaTXT5.Visible = False
        '
        'UserLambdaTXT3
        '
        Me.UserLambdaTXT3.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserLambdaTXT3.Location = New System.Drawing.Point(109, 141)
        Me.UserLambdaTXT3.Name = "UserLambdaTXT3"
        Me.UserLambdaTXT3.Size = New System.Drawing.Size(57, 25)
        Me.UserLambdaTXT3.TabIndex = 47
        Me.UserLambdaTXT3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UserLambdaTXT3.Visible = False
        '
        'UserLambdaTXT4
        '
        Me.UserLambdaTXT4.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserLambdaTXT4.Location = New System.Drawing.Point(108, 179)
        Me.UserLambdaTXT4.Name = "UserLambdaTXT4"
        Me.UserLambdaTXT4.Size = New System.Drawing.Size(57, 25)
        Me.UserLambdaTXT4.TabIndex = 46
        Me.UserLambdaTXT4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UserLambdaTXT4.Visible = False
        '
        'Cancel1
        '
        Me.Cancel1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel1.Location = New System.Drawing.Point(3, 61)
        Me.Cancel1.Name = "Cancel1"
        Me.Cancel1.Size = New System.Drawing.Size(48, 33)
        Me.Cancel1.TabIndex = 45
        Me.Cancel1.Text = "Cancel"
        Me.Cancel1.UseVisualStyleBackColor = True
        Me.Cancel1.Visible = False
        '
        'Ok1
        '
        Me.Ok1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ok1.Location = New System.Drawing.Point(54, 61)
        Me.Ok1.Name = "Ok1"
        Me.Ok1.Size = New System.Drawing.Size(36, 33)
        Me.Ok1.TabIndex = 44
        Me.Ok1.Text = "OK"
        Me.Ok1.UseVisualStyleBackColor = True
        Me.Ok1.Visible = False
        '
        'UserLambdaTXT1
        '
        Me.UserLambdaTXT1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserLambdaTXT1.Location = New System.Drawing.Point(108, 65)
        Me.UserLambdaTXT1.Name = "UserLambdaTXT1"
        Me.UserLambdaTXT1.Size = New System.Drawing.Size(57, 25)
        Me.UserLambdaTXT1.TabIndex = 38
        Me.UserLambdaTXT1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.UserLambdaTXT1.Visible = False
        '
        'UserLambdaBTN1
        '
        Me.UserLambdaBTN1.Appearance = System.Windows.Forms.Appearance.Button
        Me.UserLambdaBTN1.Enabled = False
        Me.UserLambdaBTN1.Location = New System.Drawing.Point(96, 61)
        Me.UserLambdaBTN1.Name = "UserLambdaBTN1"
        Me.UserLambdaBTN1.Size = New System.Drawing.Size(82, 33)
        Me.UserLambdaBTN1.TabIndex = 63
        Me.UserLambdaBTN1.Text = "-----"
        Me.UserLambdaBTN1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UserLambdaBTN1.UseVisualStyleBackColor = True
        '
        'UserLambdaBTN2
        '
        Me.UserLambdaBTN2.Appearance = System.Windows.Forms.Appearance.Button
        Me.UserLambdaBTN2.Enabled = False
        Me.UserLambdaBTN2.Location = New System.Drawing.Point(96, 99)
        Me.UserLambdaBTN2.Name = "UserLambdaBTN2"
        Me.UserLambdaBTN2.Size = New System.Drawing.Size(82, 33)
        Me.UserLambdaBTN2.TabIndex = 69
        Me.UserLambdaBTN2.Text = "-----"
        Me.UserLambdaBTN2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UserLambdaBTN2.UseVisualStyleBackColor = True
        '
        'UserLambdaBTN3
        '
        Me.UserLambdaBTN3.Appearance = System.Windows.Forms.Appearance.Button
        Me.UserLambdaBTN3.Enabled = False
        Me.UserLambdaBTN3.Location = New System.Drawing.Point(96, 137)
        Me.UserLambdaBTN3.Name = "UserLambdaBTN3"
        Me.UserLambdaBTN3.Size = New System.Drawing.Size(82, 33)
        Me.UserLambdaBTN3.TabIndex = 68
        Me.UserLambdaBTN3.Text = "-----"
        Me.UserLambdaBTN3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UserLambdaBTN3.UseVisualStyleBackColor = True
        '
        'UserLambdaBTN4
        '
        Me.UserLambdaBTN4.Appearance = System.Windows.Forms.Appearance.Button
        Me.UserLambdaBTN4.Enabled = False
        Me.UserLambdaBTN4.Location = New System.Drawing.Point(96, 175)
        Me.UserLambdaBTN4.Name = "UserLambdaBTN4"
        Me.UserLambdaBTN4.Size = New System.Drawing.Size(82, 33)
        Me.UserLambdaBTN4.TabIndex = 67
        Me.UserLambdaBTN4.Text = "-----"
        Me.UserLambdaBTN4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UserLambdaBTN4.UseVisualStyleBackColor = True
        '
        'UserLambdaBTN5
        '
        Me.UserLambdaBTN5.Appearance = System.Windows.Forms.Appearance.Button
        Me.UserLambdaBTN5.Enabled = False
        Me.UserLambdaBTN5.Location = New System.Drawing.Point(96, 213)
        Me.UserLambdaBTN5.Name = "UserLambdaBTN5"
        Me.UserLambdaBTN5.Size = New System.Drawing.Size(82, 33)
        Me.UserLambdaBTN5.TabIndex = 65
        Me.UserLambdaBTN5.Text = "-----"
        Me.UserLambdaBTN5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UserLambdaBTN5.UseVisualStyleBackColor = True
        '
        'UserLambdaBTN6
        '
        Me.UserLambdaBTN6.Appearance = System.Windows.Forms.Appearance.Button
        Me.UserLambdaBTN6.Enabled = False
        Me.UserLambdaBTN6.Location = New System.Drawing.Point(96, 251)
        Me.UserLambdaBTN6.Name = "UserLambdaBTN6"
        Me.UserLambdaBTN6.Size = New System.Drawing.Size(82, 33)
        Me.UserLambdaBTN6.TabIndex = 66
        Me.UserLambdaBTN6.Text = "-----"
        Me.UserLambdaBTN6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UserLambdaBTN6.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.FixedLambdaBTN2)
        Me.GroupBox2.Controls.Add(Me.FixedLambdaBTN3)
        Me.GroupBox2.Controls.Add(Me.FixedLambdaBTN4)
        Me.GroupBox2.Controls.Add(Me.FixedLambdaBTN1)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 328)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(268, 186)
        Me.GroupBox2.TabIndex = 45
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Fixed Lambda"
        '
        'FixedLambdaBTN2
        '
        Me.FixedLambdaBTN2.Appearance = System.Windows.Forms.Appearance.Button
        Me.FixedLambdaBTN2.Enabled = False
        Me.FixedLambdaBTN2.Location = New System.Drawing.Point(90, 69)
        Me.FixedLambdaBTN2.Name = "FixedLambdaBTN2"
        Me.FixedLambdaBTN2.Size = New System.Drawing.Size(82, 33)
        Me.FixedLambdaBTN2.TabIndex = 73
        Me.FixedLambdaBTN2.Text = "-----"
        Me.FixedLambdaBTN2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.FixedLambdaBTN2.UseVisualStyleBackColor = True
        '
        'FixedLambdaBTN3
        '
        Me.FixedLambdaBTN3.Appearance = System.Windows.Forms.Appearance.Button
        Me.FixedLambdaBTN3.Enabled = False
        Me.FixedLambdaBTN3.Location = New System.Drawing.Point(90, 106)
        Me.FixedLambdaBTN3.Name = "FixedLambdaBTN3"
        Me.FixedLambdaBTN3.Size = New System.Drawing.Size(82, 33)
        Me.FixedLambdaBTN3.TabIndex = 72
        Me.FixedLambdaBTN3.Text = "-----"
        Me.FixedLambdaBTN3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.FixedLambdaBTN3.UseVisualStyleBackColor = True
        '
        'FixedLambdaBTN4
        '
        Me.FixedLambdaBTN4.Appearance = System.Windows.Forms.Appearance.Button
        Me.FixedLambdaBTN4.Enabled = False
        Me.FixedLambdaBTN4.Location = New System.Drawing.Point(90, 145)
        Me.FixedLambdaBTN4.Name = "FixedLambdaBTN4"
        Me.FixedLambdaBTN4.Size = New System.Drawing.Size(82, 33)
        Me.FixedLambdaBTN4.TabIndex = 71
        Me.FixedLambdaBTN4.Text = "-----"
        Me.FixedLambdaBTN4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.FixedLambdaBTN4.UseVisualStyleBackColor = True
        '
        'FixedLambdaBTN1
        '
        Me.FixedLambdaBTN1.Appearance = System.Windows.Forms.Appearance.Button
        Me.FixedLambdaBTN1.Enabled = False
        Me.FixedLambdaBTN1.Location = New System.Drawing.Point(90, 30)
        Me.FixedLambdaBTN1.Name = "FixedLambdaBTN1"
        Me.FixedLambdaBTN1.Size = New System.Drawing.Size(82, 33)
        Me.FixedLambdaBTN1.TabIndex = 70
        Me.FixedLambdaBTN1.Text = "-----"
        Me.FixedLambdaBTN1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.FixedLambdaBTN1.UseVisualStyleBackColor = True
        '
        'LambdaEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(288, 522)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LambdaEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wavelength selection"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents EditLambdaLBL As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents EditUserLambdaBTN1 As System.Windows.Forms.Button
    Friend WithEvents EditUserLambdaBTN2 As System.Windows.Forms.Button
    Friend WithEvents EditUserLambdaBTN3 As System.Windows.Forms.Button
    Friend WithEvents EditUserLambdaBTN4 As System.Windows.Forms.Button
    Friend WithEvents EditUserLambdaBTN5 As System.Windows.Forms.Button
    Friend WithEvents EditUserLambdaBTN6 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Cancel1 As System.Windows.Forms.Button
    Friend WithEvents Ok1 As System.Windows.Forms.Button
    Friend WithEvents UserLambdaTXT1 As System.Windows.Forms.TextBox
    Friend WithEvents Cancel2 As System.Windows.Forms.Button
    Friend WithEvents Ok2 As System.Windows.Forms.Button
    Friend WithEvents Cancel3 As System.Windows.Forms.Button
    Friend WithEvents Ok3 As System.Windows.Forms.Button
    Friend WithEvents Cancel6 As System.Windows.Forms.Button
    Friend WithEvents Ok6 As System.Windows.Forms.Button
    Friend WithEvents Cancel5 As System.Windows.Forms.Button
    Friend WithEvents Ok5 As System.Windows.Forms.Button
    Friend WithEvents Cancel4 As System.Windows.Forms.Button
    Friend WithEvents Ok4 As System.Windows.Forms.Button
    Friend WithEvents UserLambdaTXT2 As System.Windows.Forms.TextBox
    Friend WithEvents UserLambdaTXT6 As System.Windows.Forms.TextBox
    Friend WithEvents UserLambdaTXT5 As System.Windows.Forms.TextBox
    Friend WithEvents UserLambdaTXT3 As System.Windows.Forms.TextBox
    Friend WithEvents UserLambdaTXT4 As System.Windows.Forms.TextBox
    Friend WithEvents UserLambdaBTN1 As System.Windows.Forms.CheckBox
    Friend WithEvents UserLambdaBTN2 As System.Windows.Forms.CheckBox
    Friend WithEvents UserLambdaBTN3 As System.Windows.Forms.CheckBox
    Friend WithEvents UserLambdaBTN4 As System.Windows.Forms.CheckBox
    Friend WithEvents UserLambdaBTN5 As System.Windows.Forms.CheckBox
    Friend WithEvents UserLambdaBTN6 As System.Windows.Forms.CheckBox
    Friend WithEvents FixedLambdaBTN2 As System.Windows.Forms.CheckBox
    Friend WithEvents FixedLambdaBTN3 As System.Windows.Forms.CheckBox
    Friend WithEvents FixedLambdaBTN4 As System.Windows.Forms.CheckBox
    Friend WithEvents FixedLambdaBTN1 As System.Windows.Forms.CheckBox
End Class
