rem Called from the Explorer folder when *.db files survive the delete: has movefile.exe, extracted
rem beside this script, delete each of them at the next restart, then removes this script.
for %%f in (*.db) do "%~dp0movefile.exe" "%%~ff" ""
DEL "%~f0"
