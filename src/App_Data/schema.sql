-- The tables that the Add New Security Administrator page reads and writes.
CREATE TABLE SiteLocations (
    SiteID integer PRIMARY KEY,
    SiteLocation text NOT NULL
);

CREATE TABLE UserAccounts (
    UserID text PRIMARY KEY,
    FirstName text NOT NULL,
    Surname text NOT NULL,
    SiteID integer NOT NULL REFERENCES SiteLocations
);

CREATE TABLE SecurityGroups (
    SecurityGroupID integer PRIMARY KEY,
    SecurityGroupName text NOT NULL,
    SiteID integer NOT NULL REFERENCES SiteLocations
);

CREATE TABLE SecurityGroupMembers (
    SecurityGroupID integer NOT NULL REFERENCES SecurityGroups,
    UserID text NOT NULL REFERENCES UserAccounts,
    PRIMARY KEY (SecurityGroupID, UserID)
);

-- One row a user or security group (the other column NULL); Roles holds the role values joined by ";".
CREATE TABLE SecurityAdministrators (
    SecurityAdminID serial PRIMARY KEY,
    UserID text REFERENCES UserAccounts,
    SecurityGroupID integer REFERENCES SecurityGroups,
    SiteID integer NOT NULL REFERENCES SiteLocations,
    Roles text NOT NULL
);
