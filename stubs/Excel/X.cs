namespace Microsoft.Office.Interop.Excel { class X {} }
