-- Stand-in for the Connection server's directory database, written for this project (not the real schema).
-- PostgreSQL 15. Loaded by stubs/db/start.sh into the database "connectiondir" as role "dlbadmin".
-- Base tables tbl_* hold the data; the program reads the views vw_* and calls the csp_* functions
-- (the Informix stand-in turns "execute procedure csp_x(p=?, ...)" into "SELECT csp_x(p => $1, ...)").
-- Names are unquoted, so they are case-insensitive as on the real server. Object ids are 36-character
-- GUID strings: fixed literals for the sample rows, gen_random_uuid()::text for new ones.
--
-- Sample id scheme (the first group tells the kind of object):
--   10000000-...  locations        20000000-... partitions    30000000-... classes of service
--   40000000-...  phone systems    50000000-... users         51000000-... users' call handlers
--   60000000-...  contacts         70000000-... public lists  71000000-... public list members
--   80000000-...  private lists    81000000-... private list members

SET client_min_messages = warning;

-- ---------------------------------------------------------------------------------------------------------
-- Tables
-- ---------------------------------------------------------------------------------------------------------

CREATE TABLE tbl_location (
    objectid      text PRIMARY KEY CHECK (length(objectid) = 36),
    displayname   text NOT NULL,
    hostaddress   text,
    isprimary     smallint NOT NULL DEFAULT 0
);

-- The local Connection server (one row); objectid is the local (primary) location's id.
CREATE TABLE tbl_localvms (
    objectid      text PRIMARY KEY REFERENCES tbl_location (objectid),
    servername    text NOT NULL,
    versionstring text NOT NULL
);

CREATE TABLE tbl_partition (
    objectid         text PRIMARY KEY CHECK (length(objectid) = 36),
    name             text NOT NULL,
    description      text,
    locationobjectid text NOT NULL REFERENCES tbl_location (objectid)
);

CREATE TABLE tbl_cos (
    objectid    text PRIMARY KEY CHECK (length(objectid) = 36),
    displayname text NOT NULL
);

CREATE TABLE tbl_mediaswitch (
    objectid    text PRIMARY KEY CHECK (length(objectid) = 36),
    displayname text NOT NULL
);

-- Every user, local and at other locations (global directory).
CREATE TABLE tbl_user (
    objectid              text PRIMARY KEY CHECK (length(objectid) = 36),
    alias                 text NOT NULL,
    firstname             text,
    lastname              text,
    displayname           text,
    dtmfaccessid          text CHECK (dtmfaccessid ~ '^[0-9]+$'),
    locationobjectid      text NOT NULL REFERENCES tbl_location (objectid),
    partitionobjectid     text REFERENCES tbl_partition (objectid),
    cosobjectid           text REFERENCES tbl_cos (objectid),
    mediaswitchobjectid   text REFERENCES tbl_mediaswitch (objectid),
    callhandlerobjectid   text,
    istemplate            smallint NOT NULL DEFAULT 0,
    smtpaddress           text
);
CREATE UNIQUE INDEX ux_user_alias ON tbl_user (lower(alias));

CREATE TABLE tbl_contact (
    objectid          text PRIMARY KEY CHECK (length(objectid) = 36),
    alias             text NOT NULL,
    firstname         text,
    lastname          text,
    displayname       text,
    dtmfaccessid      text CHECK (dtmfaccessid ~ '^[0-9]+$'),
    partitionobjectid text REFERENCES tbl_partition (objectid),
    locationobjectid  text NOT NULL REFERENCES tbl_location (objectid),
    istemplate        smallint NOT NULL DEFAULT 0
);
CREATE UNIQUE INDEX ux_contact_alias ON tbl_contact (lower(alias));

CREATE TABLE tbl_distributionlist (
    objectid             text PRIMARY KEY CHECK (length(objectid) = 36),
    alias                text NOT NULL,
    displayname          text NOT NULL,
    dtmfaccessid         text,
    locationobjectid     text NOT NULL REFERENCES tbl_location (objectid),
    partitionobjectid    text REFERENCES tbl_partition (objectid),
    ispublic             smallint NOT NULL DEFAULT 1,
    allowcontacts        smallint NOT NULL DEFAULT 0,
    allowforeignmessage  smallint NOT NULL DEFAULT 0,
    creationtime         timestamp NOT NULL DEFAULT now()
);
CREATE UNIQUE INDEX ux_distributionlist_alias ON tbl_distributionlist (lower(alias));
CREATE UNIQUE INDEX ux_distributionlist_dtmf ON tbl_distributionlist (dtmfaccessid) WHERE dtmfaccessid IS NOT NULL;

-- One row per member; exactly one of the member columns is set. A user member is kept in memberuserobjectid
-- (the views show the same id as MemberUserObjectId and MemberGlobalUserObjectID).
CREATE TABLE tbl_distributionlistmember (
    objectid                        text PRIMARY KEY CHECK (length(objectid) = 36),
    distributionlistobjectid        text NOT NULL REFERENCES tbl_distributionlist (objectid) ON DELETE CASCADE,
    memberuserobjectid              text REFERENCES tbl_user (objectid) ON DELETE CASCADE,
    membercontactobjectid           text REFERENCES tbl_contact (objectid) ON DELETE CASCADE,
    memberdistributionlistobjectid  text REFERENCES tbl_distributionlist (objectid) ON DELETE CASCADE,
    CHECK (num_nonnulls(memberuserobjectid, membercontactobjectid, memberdistributionlistobjectid) = 1),
    CONSTRAINT ux_dlmember_user UNIQUE (distributionlistobjectid, memberuserobjectid),
    CONSTRAINT ux_dlmember_contact UNIQUE (distributionlistobjectid, membercontactobjectid),
    CONSTRAINT ux_dlmember_list UNIQUE (distributionlistobjectid, memberdistributionlistobjectid)
);

-- Private lists ("personal groups") of a user, numbered 1..100 per user.
CREATE TABLE tbl_personalgroup (
    objectid         text PRIMARY KEY CHECK (length(objectid) = 36),
    userobjectid     text NOT NULL REFERENCES tbl_user (objectid) ON DELETE CASCADE,
    numericid        smallint NOT NULL CHECK (numericid BETWEEN 1 AND 100),
    displayname      text,
    isvoicemaillist  smallint NOT NULL DEFAULT 1,
    CONSTRAINT ux_personalgroup_number UNIQUE (userobjectid, numericid)
);

-- A user's personal (address book) contacts; no sample rows, present so private list members may name one.
CREATE TABLE tbl_personalcontact (
    objectid     text PRIMARY KEY CHECK (length(objectid) = 36),
    userobjectid text NOT NULL REFERENCES tbl_user (objectid) ON DELETE CASCADE,
    displayname  text
);

CREATE TABLE tbl_personalgroupmember (
    objectid                        text PRIMARY KEY CHECK (length(objectid) = 36),
    personalgroupobjectid           text NOT NULL REFERENCES tbl_personalgroup (objectid) ON DELETE CASCADE,
    memberglobaluserobjectid        text REFERENCES tbl_user (objectid) ON DELETE CASCADE,
    membercontactobjectid           text REFERENCES tbl_contact (objectid) ON DELETE CASCADE,
    memberdistributionlistobjectid  text REFERENCES tbl_distributionlist (objectid) ON DELETE CASCADE,
    memberpersonalcontactobjectid   text REFERENCES tbl_personalcontact (objectid) ON DELETE CASCADE,
    memberpersonalgroupobjectid     text REFERENCES tbl_personalgroup (objectid) ON DELETE CASCADE,
    CHECK (num_nonnulls(memberglobaluserobjectid, membercontactobjectid, memberdistributionlistobjectid,
                        memberpersonalcontactobjectid, memberpersonalgroupobjectid) = 1),
    CONSTRAINT ux_pgmember_user UNIQUE (personalgroupobjectid, memberglobaluserobjectid),
    CONSTRAINT ux_pgmember_contact UNIQUE (personalgroupobjectid, membercontactobjectid),
    CONSTRAINT ux_pgmember_list UNIQUE (personalgroupobjectid, memberdistributionlistobjectid),
    CONSTRAINT ux_pgmember_pcontact UNIQUE (personalgroupobjectid, memberpersonalcontactobjectid),
    CONSTRAINT ux_pgmember_pgroup UNIQUE (personalgroupobjectid, memberpersonalgroupobjectid)
);

-- What the create procedures were asked to do, with the audit alias/component the callers pass.
CREATE TABLE tbl_auditlog (
    id             bigint GENERATED ALWAYS AS IDENTITY PRIMARY KEY,
    eventtime      timestamp NOT NULL DEFAULT now(),
    auditalias     text,
    auditcomponent text,
    action         text NOT NULL,
    objectid       text
);

-- ---------------------------------------------------------------------------------------------------------
-- Views (what the program reads)
-- ---------------------------------------------------------------------------------------------------------

CREATE VIEW vw_localvms AS
    SELECT v.objectid, v.servername, v.versionstring, v.objectid AS locationobjectid, l.displayname
    FROM tbl_localvms v JOIN tbl_location l ON l.objectid = v.objectid;

CREATE VIEW vw_location AS
    SELECT objectid, displayname, hostaddress, isprimary FROM tbl_location;

CREATE VIEW vw_partition AS
    SELECT objectid, name, description, locationobjectid FROM tbl_partition;

CREATE VIEW vw_cos AS
    SELECT objectid, displayname FROM tbl_cos;

CREATE VIEW vw_mediaswitch AS
    SELECT objectid, displayname FROM tbl_mediaswitch;

CREATE VIEW vw_globaluser AS
    SELECT objectid, alias, firstname, lastname, displayname, dtmfaccessid, locationobjectid, partitionobjectid,
           cosobjectid, mediaswitchobjectid, istemplate, callhandlerobjectid, smtpaddress
    FROM tbl_user;

-- Users homed at the local location (templates are not subscribers and are left out).
CREATE VIEW vw_subscriber AS
    SELECT u.objectid, u.alias, u.firstname, u.lastname, u.displayname, u.dtmfaccessid, u.locationobjectid,
           u.partitionobjectid, u.cosobjectid, u.mediaswitchobjectid, u.istemplate, u.callhandlerobjectid,
           u.smtpaddress
    FROM tbl_user u JOIN tbl_localvms v ON v.objectid = u.locationobjectid
    WHERE u.istemplate = 0;

CREATE VIEW vw_contact AS
    SELECT objectid, alias, firstname, lastname, displayname, dtmfaccessid, partitionobjectid, locationobjectid,
           istemplate
    FROM tbl_contact;

CREATE VIEW vw_distributionlist AS
    SELECT objectid, alias, displayname, dtmfaccessid, locationobjectid, partitionobjectid, ispublic,
           allowcontacts, allowforeignmessage, creationtime
    FROM tbl_distributionlist;

-- Alias and DisplayName are the member's (user, contact or list).
CREATE VIEW vw_distributionlistmember AS
    SELECT m.objectid,
           m.distributionlistobjectid,
           m.memberuserobjectid,
           m.memberuserobjectid AS memberglobaluserobjectid,
           m.membercontactobjectid,
           m.memberdistributionlistobjectid,
           COALESCE(u.alias, c.alias, d.alias) AS alias,
           COALESCE(u.displayname, c.displayname, d.displayname) AS displayname,
           COALESCE(u.dtmfaccessid, c.dtmfaccessid, d.dtmfaccessid) AS dtmfaccessid,
           CASE WHEN u.objectid IS NOT NULL THEN 'user'
                WHEN c.objectid IS NOT NULL THEN 'contact'
                ELSE 'distributionlist' END AS membertype
    FROM tbl_distributionlistmember m
    LEFT JOIN tbl_user u ON u.objectid = m.memberuserobjectid
    LEFT JOIN tbl_contact c ON c.objectid = m.membercontactobjectid
    LEFT JOIN tbl_distributionlist d ON d.objectid = m.memberdistributionlistobjectid;

CREATE VIEW vw_personalgroup AS
    SELECT objectid, userobjectid, numericid, displayname, isvoicemaillist FROM tbl_personalgroup;

CREATE VIEW vw_personalgroupmember AS
    SELECT objectid, personalgroupobjectid, memberglobaluserobjectid, membercontactobjectid,
           memberdistributionlistobjectid, memberpersonalcontactobjectid, memberpersonalgroupobjectid
    FROM tbl_personalgroupmember;

-- ---------------------------------------------------------------------------------------------------------
-- Functions
-- ---------------------------------------------------------------------------------------------------------

CREATE FUNCTION fn_tolower(ptext text) RETURNS text
    LANGUAGE sql IMMUTABLE
    AS $$ SELECT lower(ptext) $$;

-- The object id to use for a new row: the caller's, or a new GUID.
CREATE FUNCTION fn_newobjectid(pobjectid text) RETURNS text
    LANGUAGE plpgsql VOLATILE
    AS $$
BEGIN
    IF pobjectid IS NULL OR btrim(pobjectid) = '' THEN
        RETURN gen_random_uuid()::text;
    END IF;
    IF length(btrim(pobjectid)) <> 36 THEN
        RAISE EXCEPTION 'pObjectId ''%'' is not a 36-character object id', pobjectid;
    END IF;
    RETURN lower(btrim(pobjectid));
END $$;

CREATE FUNCTION csp_distributionlistcreate(
    pauditalias          text     DEFAULT NULL,
    pauditcomponent      text     DEFAULT NULL,
    pdisplayname         text     DEFAULT NULL,
    palias               text     DEFAULT NULL,
    pdtmfaccessid        text     DEFAULT NULL,
    pispublic            smallint DEFAULT NULL,
    ppartitionobjectid   text     DEFAULT NULL,
    plocationobjectid    text     DEFAULT NULL,
    pallowcontacts       smallint DEFAULT NULL,
    pallowforeignmessage smallint DEFAULT NULL,
    pobjectid            text     DEFAULT NULL)
RETURNS text
LANGUAGE plpgsql VOLATILE
AS $$
DECLARE
    vid        text;
    vlocation  text := NULLIF(btrim(plocationobjectid), '');
    vpartition text := NULLIF(btrim(ppartitionobjectid), '');
    vdtmf      text := NULLIF(btrim(pdtmfaccessid), '');
    vdisplay   text := NULLIF(btrim(pdisplayname), '');
    valias     text := NULLIF(btrim(palias), '');
BEGIN
    IF vdisplay IS NULL THEN
        RAISE EXCEPTION 'csp_DistributionListCreate: pDisplayName is required';
    END IF;
    IF valias IS NULL THEN
        RAISE EXCEPTION 'csp_DistributionListCreate: pAlias is required';
    END IF;
    IF EXISTS (SELECT 1 FROM tbl_distributionlist WHERE lower(alias) = lower(valias)) THEN
        RAISE EXCEPTION 'csp_DistributionListCreate: a distribution list with alias ''%'' already exists', valias
            USING ERRCODE = 'unique_violation';
    END IF;
    IF vdtmf IS NOT NULL THEN
        IF vdtmf !~ '^[0-9]+$' THEN
            RAISE EXCEPTION 'csp_DistributionListCreate: extension ''%'' must contain only digits', vdtmf;
        END IF;
        IF EXISTS (SELECT 1 FROM tbl_distributionlist WHERE dtmfaccessid = vdtmf) THEN
            RAISE EXCEPTION 'csp_DistributionListCreate: extension ''%'' is already used by a distribution list', vdtmf
                USING ERRCODE = 'unique_violation';
        END IF;
    END IF;

    IF vlocation IS NULL THEN
        SELECT objectid INTO vlocation FROM tbl_localvms LIMIT 1;
    ELSIF NOT EXISTS (SELECT 1 FROM tbl_location WHERE objectid = vlocation) THEN
        RAISE EXCEPTION 'csp_DistributionListCreate: location ''%'' does not exist', vlocation;
    END IF;

    IF vpartition IS NULL THEN
        SELECT p.objectid INTO vpartition
        FROM tbl_partition p JOIN tbl_localvms v ON v.objectid = p.locationobjectid
        ORDER BY p.name, p.objectid LIMIT 1;
    ELSIF NOT EXISTS (SELECT 1 FROM tbl_partition WHERE objectid = vpartition) THEN
        RAISE EXCEPTION 'csp_DistributionListCreate: partition ''%'' does not exist', vpartition;
    END IF;

    vid := fn_newobjectid(pobjectid);
    INSERT INTO tbl_distributionlist (objectid, alias, displayname, dtmfaccessid, locationobjectid, partitionobjectid,
                                      ispublic, allowcontacts, allowforeignmessage)
    VALUES (vid, valias, vdisplay, vdtmf, vlocation, vpartition,
            COALESCE(pispublic, 1), COALESCE(pallowcontacts, 0), COALESCE(pallowforeignmessage, 0));
    INSERT INTO tbl_auditlog (auditalias, auditcomponent, action, objectid)
    VALUES (pauditalias, pauditcomponent, 'csp_DistributionListCreate', vid);
    RETURN vid;
END $$;

CREATE FUNCTION csp_distributionlistmembercreate(
    pauditalias                      text DEFAULT NULL,
    pauditcomponent                  text DEFAULT NULL,
    pdistributionlistobjectid        text DEFAULT NULL,
    pmemberuserobjectid              text DEFAULT NULL,
    pmemberglobaluserobjectid        text DEFAULT NULL,
    pmembercontactobjectid           text DEFAULT NULL,
    pmemberdistributionlistobjectid  text DEFAULT NULL,
    pmemberglobaluserdignetobjectid  text DEFAULT NULL,
    pobjectid                        text DEFAULT NULL)
RETURNS text
LANGUAGE plpgsql VOLATILE
AS $$
DECLARE
    vid      text;
    vlist    text := NULLIF(btrim(pdistributionlistobjectid), '');
    vuser1   text := NULLIF(btrim(pmemberuserobjectid), '');
    vuser2   text := NULLIF(btrim(pmemberglobaluserobjectid), '');
    vuser    text;
    vcontact text := NULLIF(btrim(pmembercontactobjectid), '');
    vmlist   text := NULLIF(btrim(pmemberdistributionlistobjectid), '');
BEGIN
    IF vlist IS NULL OR NOT EXISTS (SELECT 1 FROM tbl_distributionlist WHERE objectid = vlist) THEN
        RAISE EXCEPTION 'csp_DistributionListMemberCreate: distribution list ''%'' does not exist', COALESCE(vlist, '(null)');
    END IF;
    IF vuser1 IS NOT NULL AND vuser2 IS NOT NULL AND vuser1 <> vuser2 THEN
        RAISE EXCEPTION 'csp_DistributionListMemberCreate: pMemberUserObjectId and pMemberGlobalUserObjectId name different users';
    END IF;
    vuser := COALESCE(vuser1, vuser2);
    IF num_nonnulls(vuser, vcontact, vmlist) = 0 THEN
        RAISE EXCEPTION 'csp_DistributionListMemberCreate: no member given';
    END IF;
    IF num_nonnulls(vuser, vcontact, vmlist) > 1 THEN
        RAISE EXCEPTION 'csp_DistributionListMemberCreate: give exactly one member (user, contact or list)';
    END IF;
    IF vuser IS NOT NULL AND NOT EXISTS (SELECT 1 FROM tbl_user WHERE objectid = vuser) THEN
        RAISE EXCEPTION 'csp_DistributionListMemberCreate: user ''%'' does not exist', vuser;
    END IF;
    IF vcontact IS NOT NULL AND NOT EXISTS (SELECT 1 FROM tbl_contact WHERE objectid = vcontact) THEN
        RAISE EXCEPTION 'csp_DistributionListMemberCreate: contact ''%'' does not exist', vcontact;
    END IF;
    IF vmlist IS NOT NULL THEN
        IF NOT EXISTS (SELECT 1 FROM tbl_distributionlist WHERE objectid = vmlist) THEN
            RAISE EXCEPTION 'csp_DistributionListMemberCreate: distribution list ''%'' does not exist', vmlist;
        END IF;
        IF vmlist = vlist THEN
            RAISE EXCEPTION 'csp_DistributionListMemberCreate: a list cannot be a member of itself';
        END IF;
    END IF;
    IF EXISTS (SELECT 1 FROM tbl_distributionlistmember
               WHERE distributionlistobjectid = vlist
                 AND (memberuserobjectid = vuser OR membercontactobjectid = vcontact
                      OR memberdistributionlistobjectid = vmlist)) THEN
        RAISE EXCEPTION 'csp_DistributionListMemberCreate: the member is already on this distribution list'
            USING ERRCODE = 'unique_violation';
    END IF;

    vid := fn_newobjectid(pobjectid);
    INSERT INTO tbl_distributionlistmember (objectid, distributionlistobjectid, memberuserobjectid,
                                            membercontactobjectid, memberdistributionlistobjectid)
    VALUES (vid, vlist, vuser, vcontact, vmlist);
    INSERT INTO tbl_auditlog (auditalias, auditcomponent, action, objectid)
    VALUES (pauditalias, pauditcomponent, 'csp_DistributionListMemberCreate', vid);
    RETURN vid;
END $$;

CREATE FUNCTION csp_personalgroupcreate(
    pauditalias      text     DEFAULT NULL,
    pauditcomponent  text     DEFAULT NULL,
    pdisplayname     text     DEFAULT NULL,
    pisvoicemaillist smallint DEFAULT NULL,
    pnumericid       smallint DEFAULT NULL,
    puserobjectid    text     DEFAULT NULL,
    pobjectid        text     DEFAULT NULL)
RETURNS text
LANGUAGE plpgsql VOLATILE
AS $$
DECLARE
    vid     text;
    vuser   text := NULLIF(btrim(puserobjectid), '');
    vnumber smallint := pnumericid;
BEGIN
    IF vuser IS NULL OR NOT EXISTS (SELECT 1 FROM tbl_user WHERE objectid = vuser) THEN
        RAISE EXCEPTION 'csp_PersonalGroupCreate: user ''%'' does not exist', COALESCE(vuser, '(null)');
    END IF;
    IF vnumber IS NULL THEN
        -- No number given: the lowest free one.
        SELECT min(n) INTO vnumber FROM generate_series(1, 100) AS n
        WHERE NOT EXISTS (SELECT 1 FROM tbl_personalgroup WHERE userobjectid = vuser AND numericid = n);
        IF vnumber IS NULL THEN
            RAISE EXCEPTION 'csp_PersonalGroupCreate: the user already has 100 private lists';
        END IF;
    END IF;
    IF vnumber < 1 OR vnumber > 100 THEN
        RAISE EXCEPTION 'csp_PersonalGroupCreate: pNumericId % is outside 1..100', vnumber;
    END IF;
    IF EXISTS (SELECT 1 FROM tbl_personalgroup WHERE userobjectid = vuser AND numericid = vnumber) THEN
        RAISE EXCEPTION 'csp_PersonalGroupCreate: the user already has private list number %', vnumber
            USING ERRCODE = 'unique_violation';
    END IF;

    vid := fn_newobjectid(pobjectid);
    INSERT INTO tbl_personalgroup (objectid, userobjectid, numericid, displayname, isvoicemaillist)
    VALUES (vid, vuser, vnumber, COALESCE(NULLIF(btrim(pdisplayname), ''), 'Private List ' || vnumber),
            COALESCE(pisvoicemaillist, 1));
    INSERT INTO tbl_auditlog (auditalias, auditcomponent, action, objectid)
    VALUES (pauditalias, pauditcomponent, 'csp_PersonalGroupCreate', vid);
    RETURN vid;
END $$;

CREATE FUNCTION csp_personalgroupmembercreate(
    pauditalias                     text DEFAULT NULL,
    pauditcomponent                 text DEFAULT NULL,
    ppersonalgroupobjectid          text DEFAULT NULL,
    pmemberglobaluserobjectid       text DEFAULT NULL,
    pmembercontactobjectid          text DEFAULT NULL,
    pmemberdistributionlistobjectid text DEFAULT NULL,
    pmemberpersonalcontactobjectid  text DEFAULT NULL,
    pmemberpersonalgroupobjectid    text DEFAULT NULL,
    pobjectid                       text DEFAULT NULL)
RETURNS text
LANGUAGE plpgsql VOLATILE
AS $$
DECLARE
    vid      text;
    vgroup   text := NULLIF(btrim(ppersonalgroupobjectid), '');
    vuser    text := NULLIF(btrim(pmemberglobaluserobjectid), '');
    vcontact text := NULLIF(btrim(pmembercontactobjectid), '');
    vlist    text := NULLIF(btrim(pmemberdistributionlistobjectid), '');
    vpcont   text := NULLIF(btrim(pmemberpersonalcontactobjectid), '');
    vpgroup  text := NULLIF(btrim(pmemberpersonalgroupobjectid), '');
BEGIN
    IF vgroup IS NULL OR NOT EXISTS (SELECT 1 FROM tbl_personalgroup WHERE objectid = vgroup) THEN
        RAISE EXCEPTION 'csp_PersonalGroupMemberCreate: private list ''%'' does not exist', COALESCE(vgroup, '(null)');
    END IF;
    IF num_nonnulls(vuser, vcontact, vlist, vpcont, vpgroup) = 0 THEN
        RAISE EXCEPTION 'csp_PersonalGroupMemberCreate: no member given';
    END IF;
    IF num_nonnulls(vuser, vcontact, vlist, vpcont, vpgroup) > 1 THEN
        RAISE EXCEPTION 'csp_PersonalGroupMemberCreate: give exactly one member';
    END IF;
    IF vuser IS NOT NULL AND NOT EXISTS (SELECT 1 FROM tbl_user WHERE objectid = vuser) THEN
        RAISE EXCEPTION 'csp_PersonalGroupMemberCreate: user ''%'' does not exist', vuser;
    END IF;
    IF vcontact IS NOT NULL AND NOT EXISTS (SELECT 1 FROM tbl_contact WHERE objectid = vcontact) THEN
        RAISE EXCEPTION 'csp_PersonalGroupMemberCreate: contact ''%'' does not exist', vcontact;
    END IF;
    IF vlist IS NOT NULL AND NOT EXISTS (SELECT 1 FROM tbl_distributionlist WHERE objectid = vlist) THEN
        RAISE EXCEPTION 'csp_PersonalGroupMemberCreate: distribution list ''%'' does not exist', vlist;
    END IF;
    IF vpcont IS NOT NULL AND NOT EXISTS (SELECT 1 FROM tbl_personalcontact WHERE objectid = vpcont) THEN
        RAISE EXCEPTION 'csp_PersonalGroupMemberCreate: personal contact ''%'' does not exist', vpcont;
    END IF;
    IF vpgroup IS NOT NULL THEN
        IF NOT EXISTS (SELECT 1 FROM tbl_personalgroup WHERE objectid = vpgroup) THEN
            RAISE EXCEPTION 'csp_PersonalGroupMemberCreate: private list ''%'' does not exist', vpgroup;
        END IF;
        IF vpgroup = vgroup THEN
            RAISE EXCEPTION 'csp_PersonalGroupMemberCreate: a list cannot be a member of itself';
        END IF;
    END IF;
    IF EXISTS (SELECT 1 FROM tbl_personalgroupmember
               WHERE personalgroupobjectid = vgroup
                 AND (memberglobaluserobjectid = vuser OR membercontactobjectid = vcontact
                      OR memberdistributionlistobjectid = vlist OR memberpersonalcontactobjectid = vpcont
                      OR memberpersonalgroupobjectid = vpgroup)) THEN
        RAISE EXCEPTION 'csp_PersonalGroupMemberCreate: the member is already on this private list'
            USING ERRCODE = 'unique_violation';
    END IF;

    vid := fn_newobjectid(pobjectid);
    INSERT INTO tbl_personalgroupmember (objectid, personalgroupobjectid, memberglobaluserobjectid,
                                         membercontactobjectid, memberdistributionlistobjectid,
                                         memberpersonalcontactobjectid, memberpersonalgroupobjectid)
    VALUES (vid, vgroup, vuser, vcontact, vlist, vpcont, vpgroup);
    INSERT INTO tbl_auditlog (auditalias, auditcomponent, action, objectid)
    VALUES (pauditalias, pauditcomponent, 'csp_PersonalGroupMemberCreate', vid);
    RETURN vid;
END $$;

-- ---------------------------------------------------------------------------------------------------------
-- Sample data
-- ---------------------------------------------------------------------------------------------------------

INSERT INTO tbl_location (objectid, displayname, hostaddress, isprimary) VALUES
    ('10000000-0000-4000-8000-000000000001', 'dir-primary', 'dir-primary.example', 1),
    ('10000000-0000-4000-8000-000000000002', 'dir-remote', 'dir-remote.example', 0);

INSERT INTO tbl_localvms (objectid, servername, versionstring) VALUES
    ('10000000-0000-4000-8000-000000000001', 'dir-primary', '12.5.1.10000-1');

INSERT INTO tbl_partition (objectid, name, description, locationobjectid) VALUES
    ('20000000-0000-4000-8000-000000000001', 'Default Partition', 'dir-primary default partition', '10000000-0000-4000-8000-000000000001'),
    ('20000000-0000-4000-8000-000000000002', 'Sales Partition',   'dir-primary sales partition',   '10000000-0000-4000-8000-000000000001'),
    ('20000000-0000-4000-8000-000000000003', 'Remote Partition',  'dir-remote default partition',  '10000000-0000-4000-8000-000000000002');

INSERT INTO tbl_cos (objectid, displayname) VALUES
    ('30000000-0000-4000-8000-000000000001', 'Voice Mail User COS'),
    ('30000000-0000-4000-8000-000000000002', 'Sales Staff COS');

INSERT INTO tbl_mediaswitch (objectid, displayname) VALUES
    ('40000000-0000-4000-8000-000000000001', 'PhoneSystem'),
    ('40000000-0000-4000-8000-000000000002', 'Branch PhoneSystem');

-- Local users 1..10: cos 1 for odd, cos 2 for even; phone system 1 for 1..5, 2 for 6..10;
-- partition 2 (Sales) for 3, 6, 9, partition 1 (Default) for the others.
INSERT INTO tbl_user (objectid, alias, firstname, lastname, displayname, dtmfaccessid, locationobjectid,
                      partitionobjectid, cosobjectid, mediaswitchobjectid, callhandlerobjectid, istemplate, smtpaddress) VALUES
    ('50000000-0000-4000-8000-000000000001', 'jsmith',    'John',     'Smith',    'John Smith',        '1001', '10000000-0000-4000-8000-000000000001', '20000000-0000-4000-8000-000000000001', '30000000-0000-4000-8000-000000000001', '40000000-0000-4000-8000-000000000001', '51000000-0000-4000-8000-000000000001', 0, 'jsmith@example.com'),
    ('50000000-0000-4000-8000-000000000002', 'mjones',    'Mary',     'Jones',    'Mary Jones',        '1002', '10000000-0000-4000-8000-000000000001', '20000000-0000-4000-8000-000000000001', '30000000-0000-4000-8000-000000000002', '40000000-0000-4000-8000-000000000001', '51000000-0000-4000-8000-000000000002', 0, 'mjones@example.com'),
    ('50000000-0000-4000-8000-000000000003', 'bwilliams', 'Bob',      'Williams', 'Bob Williams',      '1003', '10000000-0000-4000-8000-000000000001', '20000000-0000-4000-8000-000000000002', '30000000-0000-4000-8000-000000000001', '40000000-0000-4000-8000-000000000001', '51000000-0000-4000-8000-000000000003', 0, 'bwilliams@example.com'),
    ('50000000-0000-4000-8000-000000000004', 'lbrown',    'Linda',    'Brown',    'Linda Brown (HQ)',  '1004', '10000000-0000-4000-8000-000000000001', '20000000-0000-4000-8000-000000000001', '30000000-0000-4000-8000-000000000002', '40000000-0000-4000-8000-000000000001', '51000000-0000-4000-8000-000000000004', 0, 'lbrown@example.com'),
    ('50000000-0000-4000-8000-000000000005', 'dmiller',   'David',    'Miller',   'DAVID MILLER',      '1005', '10000000-0000-4000-8000-000000000001', '20000000-0000-4000-8000-000000000001', '30000000-0000-4000-8000-000000000001', '40000000-0000-4000-8000-000000000001', '51000000-0000-4000-8000-000000000005', 0, 'dmiller@example.com'),
    ('50000000-0000-4000-8000-000000000006', 'swilson',   'Susan',    'Wilson',   'susan wilson',      '1006', '10000000-0000-4000-8000-000000000001', '20000000-0000-4000-8000-000000000002', '30000000-0000-4000-8000-000000000002', '40000000-0000-4000-8000-000000000002', '51000000-0000-4000-8000-000000000006', 0, 'swilson@example.com'),
    ('50000000-0000-4000-8000-000000000007', 'tmoore',    'Tom',      'Moore',    'Tom Moore',         '1007', '10000000-0000-4000-8000-000000000001', '20000000-0000-4000-8000-000000000001', '30000000-0000-4000-8000-000000000001', '40000000-0000-4000-8000-000000000002', '51000000-0000-4000-8000-000000000007', 0, 'tmoore@example.com'),
    ('50000000-0000-4000-8000-000000000008', 'ktaylor',   'Karen',    'Taylor',   'Karen McTaylor',    '1008', '10000000-0000-4000-8000-000000000001', '20000000-0000-4000-8000-000000000001', '30000000-0000-4000-8000-000000000002', '40000000-0000-4000-8000-000000000002', '51000000-0000-4000-8000-000000000008', 0, 'ktaylor@example.com'),
    ('50000000-0000-4000-8000-000000000009', 'randerson', 'Richard',  'Anderson', 'Richard Anderson',  '1009', '10000000-0000-4000-8000-000000000001', '20000000-0000-4000-8000-000000000002', '30000000-0000-4000-8000-000000000001', '40000000-0000-4000-8000-000000000002', '51000000-0000-4000-8000-000000000009', 0, 'randerson@example.com'),
    ('50000000-0000-4000-8000-000000000010', 'pthomas',   'Patricia', 'Thomas',   'Patricia THOMAS',   '1010', '10000000-0000-4000-8000-000000000001', '20000000-0000-4000-8000-000000000001', '30000000-0000-4000-8000-000000000002', '40000000-0000-4000-8000-000000000002', '51000000-0000-4000-8000-000000000010', 0, 'pthomas@example.com'),
    -- local user template: no extension
    ('50000000-0000-4000-8000-000000000099', 'voicemailusertemplate', NULL, NULL, 'Voice Mail User Template', NULL, '10000000-0000-4000-8000-000000000001', '20000000-0000-4000-8000-000000000001', '30000000-0000-4000-8000-000000000001', '40000000-0000-4000-8000-000000000001', '51000000-0000-4000-8000-000000000099', 1, NULL),
    -- users homed at the remote location (global directory only): no class of service or phone system here
    ('50000000-0000-4000-8000-000000000201', 'rgarcia',   'Rosa',     'Garcia',   'Rosa Garcia',       '2001', '10000000-0000-4000-8000-000000000002', '20000000-0000-4000-8000-000000000003', NULL, NULL, NULL, 0, 'rgarcia@remote.example.com'),
    ('50000000-0000-4000-8000-000000000202', 'cmartinez', 'Carlos',   'Martinez', 'Carlos Martinez',   '2002', '10000000-0000-4000-8000-000000000002', '20000000-0000-4000-8000-000000000003', NULL, NULL, NULL, 0, 'cmartinez@remote.example.com'),
    ('50000000-0000-4000-8000-000000000203', 'hlee',      'Helen',    'Lee',      'Helen Lee',         '2003', '10000000-0000-4000-8000-000000000002', '20000000-0000-4000-8000-000000000003', NULL, NULL, NULL, 0, 'hlee@remote.example.com');

INSERT INTO tbl_contact (objectid, alias, firstname, lastname, displayname, dtmfaccessid, partitionobjectid,
                         locationobjectid, istemplate) VALUES
    ('60000000-0000-4000-8000-000000000001', 'cbaker',   'Chris', 'Baker',   'Chris Baker (Supplier)', '3001', '20000000-0000-4000-8000-000000000001', '10000000-0000-4000-8000-000000000001', 0),
    ('60000000-0000-4000-8000-000000000002', 'dnguyen',  'Diana', 'Nguyen',  'Diana Nguyen',           '3002', '20000000-0000-4000-8000-000000000001', '10000000-0000-4000-8000-000000000001', 0),
    ('60000000-0000-4000-8000-000000000003', 'eroberts', 'Evan',  'Roberts', 'Evan Roberts',           '3003', '20000000-0000-4000-8000-000000000002', '10000000-0000-4000-8000-000000000001', 0),
    ('60000000-0000-4000-8000-000000000099', 'systemcontacttemplate', NULL, NULL, 'System Contact Template', NULL, '20000000-0000-4000-8000-000000000001', '10000000-0000-4000-8000-000000000001', 1);

INSERT INTO tbl_distributionlist (objectid, alias, displayname, dtmfaccessid, locationobjectid, partitionobjectid,
                                  ispublic, allowcontacts, allowforeignmessage) VALUES
    ('70000000-0000-4000-8000-000000000001', 'allvoicemailusers', 'All Voice Mail Users', '9001', '10000000-0000-4000-8000-000000000001', '20000000-0000-4000-8000-000000000001', 1, 0, 0),
    ('70000000-0000-4000-8000-000000000002', 'salesteam',         'Sales Team',           '9002', '10000000-0000-4000-8000-000000000001', '20000000-0000-4000-8000-000000000002', 1, 1, 0),
    ('70000000-0000-4000-8000-000000000101', 'remotestaff',       'Remote Staff',         '9101', '10000000-0000-4000-8000-000000000002', '20000000-0000-4000-8000-000000000003', 1, 0, 0);

INSERT INTO tbl_distributionlistmember (objectid, distributionlistobjectid, memberuserobjectid, membercontactobjectid) VALUES
    -- allvoicemailusers: jsmith, mjones, bwilliams, lbrown
    ('71000000-0000-4000-8000-000000000001', '70000000-0000-4000-8000-000000000001', '50000000-0000-4000-8000-000000000001', NULL),
    ('71000000-0000-4000-8000-000000000002', '70000000-0000-4000-8000-000000000001', '50000000-0000-4000-8000-000000000002', NULL),
    ('71000000-0000-4000-8000-000000000003', '70000000-0000-4000-8000-000000000001', '50000000-0000-4000-8000-000000000003', NULL),
    ('71000000-0000-4000-8000-000000000004', '70000000-0000-4000-8000-000000000001', '50000000-0000-4000-8000-000000000004', NULL),
    -- salesteam: dmiller, swilson, tmoore and the contact cbaker
    ('71000000-0000-4000-8000-000000000011', '70000000-0000-4000-8000-000000000002', '50000000-0000-4000-8000-000000000005', NULL),
    ('71000000-0000-4000-8000-000000000012', '70000000-0000-4000-8000-000000000002', '50000000-0000-4000-8000-000000000006', NULL),
    ('71000000-0000-4000-8000-000000000013', '70000000-0000-4000-8000-000000000002', '50000000-0000-4000-8000-000000000007', NULL),
    ('71000000-0000-4000-8000-000000000014', '70000000-0000-4000-8000-000000000002', NULL, '60000000-0000-4000-8000-000000000001'),
    -- remotestaff: rgarcia, cmartinez, hlee
    ('71000000-0000-4000-8000-000000000101', '70000000-0000-4000-8000-000000000101', '50000000-0000-4000-8000-000000000201', NULL),
    ('71000000-0000-4000-8000-000000000102', '70000000-0000-4000-8000-000000000101', '50000000-0000-4000-8000-000000000202', NULL),
    ('71000000-0000-4000-8000-000000000103', '70000000-0000-4000-8000-000000000101', '50000000-0000-4000-8000-000000000203', NULL);

INSERT INTO tbl_personalgroup (objectid, userobjectid, numericid, displayname, isvoicemaillist) VALUES
    ('80000000-0000-4000-8000-000000000001', '50000000-0000-4000-8000-000000000001', 1, 'Team',    1),  -- jsmith #1
    ('80000000-0000-4000-8000-000000000002', '50000000-0000-4000-8000-000000000001', 2, 'Friends', 1),  -- jsmith #2
    ('80000000-0000-4000-8000-000000000003', '50000000-0000-4000-8000-000000000002', 1, 'Project', 1);  -- mjones #1

INSERT INTO tbl_personalgroupmember (objectid, personalgroupobjectid, memberglobaluserobjectid, membercontactobjectid) VALUES
    -- jsmith's Team: mjones and the contact dnguyen
    ('81000000-0000-4000-8000-000000000001', '80000000-0000-4000-8000-000000000001', '50000000-0000-4000-8000-000000000002', NULL),
    ('81000000-0000-4000-8000-000000000002', '80000000-0000-4000-8000-000000000001', NULL, '60000000-0000-4000-8000-000000000002'),
    -- jsmith's Friends: bwilliams
    ('81000000-0000-4000-8000-000000000003', '80000000-0000-4000-8000-000000000002', '50000000-0000-4000-8000-000000000003', NULL),
    -- mjones's Project: jsmith
    ('81000000-0000-4000-8000-000000000004', '80000000-0000-4000-8000-000000000003', '50000000-0000-4000-8000-000000000001', NULL);
