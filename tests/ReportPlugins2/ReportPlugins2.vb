' ReportPlugins2 has no code of its own; see ReportPlugins2.vbproj.
