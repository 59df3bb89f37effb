' Holds part of the main form's designer-generated partial class: fields for its menu items, menu
' separators, a navigation bar and a splitter, plus two private fields. Each control field is
' declared WithEvents, so any handler in the class that names it in a Handles clause is wired to
' whatever control the field currently holds. Because the class is Partial, these declarations
' merge with the other parts of frmMain into one class that inherits Form.
Imports System.Security.AccessControl
Imports System.Threading
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports CtrlLock
Imports CtrlLlsen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend gives the rest of the assembly access to these items. A WithEvents field is backed by
    ''' a property, so assigning a different item to one moves its Handles-bound handlers from the
    ''' old item to the new one.
    ''' </summary>
    Friend WithEvents ItemAddImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnMainStockControlBranchesPurchaseInOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SendLogFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCustPointCommissionListing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatabaseMaintananceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BalanceReportByCustomerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IBAdjustmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The navigation bar and the splitter come from the DevExpress library rather than Windows
    ''' Forms. They are still declared WithEvents, so their events can be handled through Handles
    ''' clauses like the menu items.
    ''' </summary>
    Friend WithEvents NavBarCtrl As DevExpress.XtraNavBar.NavBarControl
    Friend WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents MnMainStockControlStockRequest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnMainSubMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MonthlyHQBranchPointAmountListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetPasswordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimeSessionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableQRCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnEOrderSorting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnEOrderSortingCat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnEOrderSortingItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnMainEOrderSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnCustPointTransfer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator28 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnMainStockControlStockAdjustmentByDetails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnMainSMS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SMSListingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreOrderListingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrderSummaryListingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpecialDayURLGeneratorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator29 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TableGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator30 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditItemsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemPriceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScheduleBackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Dim at class level declares a private field, so this flag is visible only inside frmMain. As
    ''' a Boolean it starts as False until code sets it.
    ''' </summary>
    Dim lcbExit As Boolean
    ''' <summary>
    ''' Private reference to a Process object. It stays Nothing until it is assigned, so code that
    ''' reads it must allow for Nothing.
    ''' </summary>
    Dim lchProcess As Process

End Class
