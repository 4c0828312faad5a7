-- The add-folder page's tables, loaded by ./start; it can be loaded again over itself.
CREATE TABLE IF NOT EXISTS SiteLocations (
    SiteID serial PRIMARY KEY,
    SiteLocation text NOT NULL
);

-- Password lists and folders; SiteID 0 is Internal.
CREATE TABLE IF NOT EXISTS PasswordLists (
    PasswordListID serial PRIMARY KEY,
    PasswordList text NOT NULL,
    Description text NOT NULL DEFAULT '',
    IsFolder boolean NOT NULL DEFAULT false,
    PreventDragDrop boolean NOT NULL DEFAULT false,
    ManualPermissions boolean NOT NULL DEFAULT false,
    PropagatePermissions boolean NOT NULL DEFAULT false,
    InheritPermissions boolean NOT NULL DEFAULT false,
    Guide text NOT NULL DEFAULT '',
    SiteID integer NOT NULL DEFAULT 0,
    APIKey text NOT NULL DEFAULT '',
    APIAllowedIPRanges text NOT NULL DEFAULT ''
);

-- A administrator, M modify, V view, G guest.
CREATE TABLE IF NOT EXISTS PasswordListPermissions (
    PasswordListID integer NOT NULL REFERENCES PasswordLists ON DELETE CASCADE,
    UserID text NOT NULL,
    Permissions char(1) NOT NULL CHECK (Permissions IN ('A', 'M', 'V', 'G')),
    PRIMARY KEY (PasswordListID, UserID)
);

-- The tree: ParentID 0 is the home folder.
CREATE TABLE IF NOT EXISTS TreeViewState (
    PasswordListID integer PRIMARY KEY REFERENCES PasswordLists ON DELETE CASCADE,
    ParentID integer NOT NULL DEFAULT 0,
    Expanded boolean NOT NULL DEFAULT false
);

-- One row. CreateFParentAccess: whether View, and whether Modify, rights on a folder let a user add a folder in it.
CREATE TABLE IF NOT EXISTS Settings (
    SettingsID integer PRIMARY KEY DEFAULT 1 CHECK (SettingsID = 1),
    NestedPasswordLists boolean NOT NULL DEFAULT true,
    CreateFoldersPasswordsHome boolean NOT NULL DEFAULT true,
    ShowManageFolderPermissions boolean NOT NULL DEFAULT true,
    AllowPermissionProp boolean NOT NULL DEFAULT true,
    CreateFParentAccess text NOT NULL DEFAULT 'True:True',
    PassiveNode boolean NOT NULL DEFAULT false,
    PasswordsLoadOnDemand boolean NOT NULL DEFAULT false
);
INSERT INTO Settings DEFAULT VALUES ON CONFLICT DO NOTHING;
