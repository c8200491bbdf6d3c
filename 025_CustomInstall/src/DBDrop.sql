-- Runs on the master connection at uninstall.
DROP DATABASE [IssueTracking];
