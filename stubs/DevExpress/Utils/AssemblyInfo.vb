' Stand-in for DevExpress (DevExpress.Utils): lets the editors assembly reach the plumbing
' members (change notices, menu building) that the callers never see.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("DevExpress.XtraEditors")>
