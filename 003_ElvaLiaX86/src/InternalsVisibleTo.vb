' 測試專案 ElvaLiaX86.Tests 可使用 Friend 成員 (GenerateAssemblyInfo 為 false 時 vbproj 的 InternalsVisibleTo 項目不會寫入組件)
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("ElvaLiaX86.Tests")>
