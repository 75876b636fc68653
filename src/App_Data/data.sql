-- Sites, users and security groups for the page to search; other pages create these.
INSERT INTO SiteLocations (SiteID, SiteLocation) VALUES
    (1, 'Internal'), (2, 'London Office'), (3, 'New York Office');

INSERT INTO UserAccounts (UserID, FirstName, Surname, SiteID) VALUES
    ('jsmith', 'John', 'Smith', 1),
    ('mjones', 'Mary', 'Jones', 1),
    ('psmithers', 'Paul', 'Smithers', 1),
    ('asmith', 'Anna', 'Smith', 2),
    ('bwhite', 'Bob', 'White', 2);

INSERT INTO SecurityGroups (SecurityGroupID, SecurityGroupName, SiteID) VALUES
    (1, 'Helpdesk', 1), (2, 'Security Team', 1), (3, 'Auditors', 1), (4, 'London Helpdesk', 2);

INSERT INTO SecurityGroupMembers (SecurityGroupID, UserID) VALUES
    (1, 'jsmith'), (1, 'mjones'), (2, 'psmithers'), (4, 'asmith');
