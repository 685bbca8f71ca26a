-- SIMS base schema: the tables the program reads and writes that no code of its own creates,
-- with the rows it expects to find. A new school database is made from this file, then
-- Install_form queues its INSERTs and DB_Structure.UPdataDB(1) adds its own tables/columns.
-- Columns UPdataDB adds when missing are left out here (it adds them).

CREATE TABLE IF NOT EXISTS `profile` (
  `id` int(11) NOT NULL,
  `sch_name` varchar(1000) DEFAULT NULL,
  `country` varchar(255) DEFAULT NULL,
  `motto` varchar(255) DEFAULT NULL,
  `ministry` varchar(255) DEFAULT NULL,
  `town` varchar(100) DEFAULT NULL,
  `tel` varchar(100) DEFAULT NULL,
  `email` varchar(100) DEFAULT NULL,
  `principal` varchar(100) DEFAULT NULL,
  `currentyear` int(11) NOT NULL DEFAULT 1,
  `currentterm` int(11) NOT NULL DEFAULT 1,
  `currentseq` int(11) NOT NULL DEFAULT 1,
  `acadyear_lock` tinyint(1) DEFAULT 0,
  `db_lock` tinyint(1) DEFAULT 0,
  `maxidle_time` int(11) DEFAULT 0,
  `logo` mediumblob,
  `psign` mediumblob,
  `stamp` mediumblob,
  `flag` mediumblob,
  `reg` blob,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `acadyears` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `academic_year` varchar(20) NOT NULL,
  `year_start` date DEFAULT NULL,
  `bbf` decimal(12,0) DEFAULT 0,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `settings` (
  `id` int(11) NOT NULL,
  `val` text,
  `Description` varchar(255) DEFAULT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `roles` (
  `id` int(11) NOT NULL,
  `description_en` varchar(100) DEFAULT NULL,
  `description_fr` varchar(100) DEFAULT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `gender` (
  `id` int(11) NOT NULL,
  `gender_en` varchar(20) DEFAULT NULL,
  `gender_fr` varchar(20) DEFAULT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `salute` (
  `id` int(11) NOT NULL,
  `salutation_en` varchar(20) DEFAULT NULL,
  `salutation_fr` varchar(20) DEFAULT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `relationships` (
  `id` int(11) NOT NULL,
  `relation_en` varchar(50) DEFAULT NULL,
  `relation_fr` varchar(50) DEFAULT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `sections` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `identifier` varchar(100) NOT NULL,
  `technical` tinyint(1) NOT NULL DEFAULT 0,
  `specialities` varchar(100) DEFAULT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `classes` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `classname` varchar(100) NOT NULL,
  `level` int(11) NOT NULL DEFAULT 1,
  `cycle` int(11) NOT NULL DEFAULT 1,
  `sections_id` int(11) NOT NULL,
  `rs1` varchar(255) DEFAULT NULL,
  `rs2` varchar(255) DEFAULT NULL,
  `rs3` varchar(255) DEFAULT NULL,
  `marksheetmarks` tinyint(1) NOT NULL DEFAULT 1,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

-- classesx exists from the start: subject_offers below already has its ay_id column.
CREATE TABLE IF NOT EXISTS `classesx` (
  `ayx` int(10) NOT NULL,
  `clsx` int(10) NOT NULL,
  `comp_basedx` tinyint(1) NOT NULL DEFAULT 0,
  `rctx` int(11) NOT NULL DEFAULT 1,
  PRIMARY KEY (`ayx`,`clsx`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `series` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `series_name` varchar(100) NOT NULL,
  `fullname` varchar(255) DEFAULT NULL,
  `sections_id` int(11) NOT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `streams` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `name` varchar(50) NOT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `class_series` (
  `classes_id` int(11) NOT NULL,
  `series_id` int(11) NOT NULL,
  `streams_id` int(11) NOT NULL,
  `maximum` int(11) NOT NULL DEFAULT 60,
  `class_master` varchar(20) DEFAULT NULL,
  PRIMARY KEY (`classes_id`,`series_id`,`streams_id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `subject_type` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `type_en` varchar(100) DEFAULT NULL,
  `type_fr` varchar(100) DEFAULT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `subject_status` (
  `id` int(11) NOT NULL,
  `status_en` varchar(50) DEFAULT NULL,
  `status_fr` varchar(50) DEFAULT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `subjects` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `subject_title` varchar(255) NOT NULL,
  `sections_id` int(11) NOT NULL,
  `shared` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `subject_offers` (
  `subjects_id` int(11) NOT NULL,
  `classes_id` int(11) NOT NULL,
  `ay_id` int(11) NOT NULL DEFAULT 1,
  `series_id` int(11) NOT NULL,
  `subject_type_id` int(11) DEFAULT 1,
  `subject_status_id` int(11) DEFAULT 1,
  `coef` decimal(5,2) NOT NULL DEFAULT 1.00,
  `ppd` int(11) DEFAULT 1,
  `dpw` int(11) DEFAULT 1,
  PRIMARY KEY (`subjects_id`,`classes_id`,`series_id`,`ay_id`),
  KEY `ay_id_idx` (`ay_id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `staff` (
  `tnum` varchar(20) NOT NULL,
  `tname` varchar(100) NOT NULL,
  `uname` varchar(50) DEFAULT NULL,
  `upassword` varchar(100) DEFAULT NULL,
  `gender_id` int(11) DEFAULT 1,
  `salute_id` int(11) DEFAULT 1,
  `roles_id` int(11) NOT NULL DEFAULT 5,
  `sections_id` int(11) DEFAULT 1,
  `dob` date DEFAULT NULL,
  `pob` varchar(100) DEFAULT NULL,
  `dh` date DEFAULT NULL,
  `allowed` tinyint(1) NOT NULL DEFAULT 1,
  `del` tinyint(1) NOT NULL DEFAULT 0,
  `lang` varchar(5) DEFAULT 'en',
  `pwr` tinyint(1) NOT NULL DEFAULT 0,
  `email` varchar(100) DEFAULT NULL,
  `tel1` varchar(30) DEFAULT NULL,
  `photo` mediumblob,
  `upd` tinyint(1) DEFAULT 1,
  PRIMARY KEY (`tnum`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

-- section_staff exists from the start: Install_form queues rows for it before UPdataDB runs.
CREATE TABLE IF NOT EXISTS `section_staff` (
  `section_id` int(4) NOT NULL,
  `tnum` varchar(20) NOT NULL,
  PRIMARY KEY (`section_id`,`tnum`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `class_teachers` (
  `acadyears_id` int(11) NOT NULL,
  `class_series_classes_id` int(11) NOT NULL,
  `class_series_series_id` int(11) NOT NULL,
  `class_series_streams_id` int(11) NOT NULL,
  `subjects_id` int(11) NOT NULL,
  `staff_tnum` varchar(20) DEFAULT NULL,
  PRIMARY KEY (`acadyears_id`,`class_series_classes_id`,`class_series_series_id`,`class_series_streams_id`,`subjects_id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `contact_types` (
  `type_id` int(11) NOT NULL,
  `type_name` varchar(50) NOT NULL,
  PRIMARY KEY (`type_id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `contacts` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `contact_types_type_id` int(11) NOT NULL,
  `staff_tnum` varchar(20) NOT NULL,
  `address` varchar(255) DEFAULT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `students` (
  `snum` varchar(50) NOT NULL,
  `UID` varchar(50) DEFAULT NULL,
  `sname` varchar(255) DEFAULT NULL,
  `gender_id` int(11) DEFAULT 1,
  `dob` date DEFAULT NULL,
  `pob` varchar(100) DEFAULT NULL,
  `doe` date DEFAULT NULL,
  `sections_id` int(11) DEFAULT 1,
  `active` tinyint(1) DEFAULT 1,
  `del` tinyint(1) NOT NULL DEFAULT 0,
  `bal` decimal(10,0) DEFAULT 0,
  `photo` mediumblob,
  `upd` tinyint(1) DEFAULT 1,
  PRIMARY KEY (`snum`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `registration` (
  `students_snum` varchar(50) NOT NULL,
  `acadyears_id` int(11) NOT NULL,
  `class_series_classes_id` int(11) NOT NULL,
  `class_series_series_id` int(11) NOT NULL,
  `class_series_streams_id` int(11) NOT NULL,
  `repeater` tinyint(1) DEFAULT 0,
  `fees` decimal(10,0) DEFAULT 0,
  `paid` decimal(10,0) DEFAULT 0,
  `scholarship` decimal(10,0) DEFAULT 0,
  `ccd1` int(11) DEFAULT NULL, `ccd2` int(11) DEFAULT NULL, `ccd3` int(11) DEFAULT NULL,
  `nt1` decimal(5,2) DEFAULT NULL, `nt2` decimal(5,2) DEFAULT NULL, `nt3` decimal(5,2) DEFAULT NULL,
  `abs1` int(11) DEFAULT NULL, `abs2` int(11) DEFAULT NULL, `abs3` int(11) DEFAULT NULL,
  `adc1` int(11) DEFAULT NULL, `adc2` int(11) DEFAULT NULL, `adc3` int(11) DEFAULT NULL,
  `warn1` int(11) DEFAULT NULL, `warn2` int(11) DEFAULT NULL, `warn3` int(11) DEFAULT NULL,
  `suspd1` int(11) DEFAULT NULL, `suspd2` int(11) DEFAULT NULL, `suspd3` int(11) DEFAULT NULL,
  `mbexp1` int(11) DEFAULT NULL, `mbexp2` int(11) DEFAULT NULL, `mbexp3` int(11) DEFAULT NULL,
  PRIMARY KEY (`students_snum`,`acadyears_id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `results` (
  `registration_acadyears_id` int(11) NOT NULL,
  `registration_students_snum` varchar(50) NOT NULL,
  `subjects_id` int(11) NOT NULL,
  `classes_id` int(11) DEFAULT NULL,
  `coef` decimal(5,2) DEFAULT 1.00,
  `seq1` decimal(4,2) DEFAULT NULL, `seq2` decimal(4,2) DEFAULT NULL,
  `seq3` decimal(4,2) DEFAULT NULL, `seq4` decimal(4,2) DEFAULT NULL,
  `seq5` decimal(4,2) DEFAULT NULL, `seq6` decimal(4,2) DEFAULT NULL,
  PRIMARY KEY (`registration_acadyears_id`,`registration_students_snum`,`subjects_id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `grading` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `cycle` int(11) NOT NULL DEFAULT 1,
  `lm` decimal(5,2) NOT NULL DEFAULT 0,
  `grade` varchar(10) DEFAULT NULL,
  `remark_en` varchar(100) DEFAULT NULL,
  `remark_fr` varchar(100) DEFAULT NULL,
  `sremark` varchar(100) DEFAULT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `remark` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `remark_en` varchar(100) DEFAULT NULL,
  `remark_fr` varchar(100) DEFAULT NULL,
  `third` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `guardian` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `students_snum` varchar(50) NOT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `student_exp` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `snum` varchar(50) NOT NULL,
  `ay` int(11) NOT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `fee_items` (
  `i_id` int(11) NOT NULL AUTO_INCREMENT,
  `description` varchar(255) NOT NULL,
  `default_amount` decimal(10,0) DEFAULT 0,
  `school_acc` tinyint(1) NOT NULL DEFAULT 1,
  PRIMARY KEY (`i_id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `fee_setup` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `acadyears_id` int(11) NOT NULL,
  `class_series_classes_id` int(11) NOT NULL,
  `class_series_series_id` int(11) NOT NULL,
  `class_series_streams_id` int(11) NOT NULL,
  `fee_items_i_id` int(11) NOT NULL,
  `description` varchar(255) DEFAULT NULL,
  `amount` decimal(10,0) NOT NULL DEFAULT 0,
  `status` int(2) NOT NULL DEFAULT 0,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `fees` (
  `registration_acadyears_id` int(11) NOT NULL,
  `registration_students_snum` varchar(50) NOT NULL,
  `fee_setup_id` int(11) NOT NULL DEFAULT 0,
  `fee_items_i_id` int(11) NOT NULL DEFAULT 0,
  `description` varchar(255) DEFAULT NULL,
  `amount` decimal(10,0) NOT NULL DEFAULT 0,
  `amt_paid` decimal(10,0) DEFAULT 0,
  `spent` decimal(10,0) DEFAULT 0,
  `fee_items_school_acc` tinyint(1) DEFAULT 1,
  PRIMARY KEY (`registration_acadyears_id`,`registration_students_snum`,`fee_setup_id`,`fee_items_i_id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `banks` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `bank_name` varchar(100) NOT NULL,
  `account` varchar(100) DEFAULT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `payment` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `students_snum` varchar(50) NOT NULL,
  `amt` decimal(10,0) NOT NULL DEFAULT 0,
  `date` datetime DEFAULT NULL,
  `rec` varchar(50) DEFAULT NULL,
  `rec_id` int(11) DEFAULT NULL,
  `ref` varchar(100) DEFAULT NULL,
  `comt` varchar(255) DEFAULT NULL,
  `fid` int(11) NOT NULL DEFAULT 0,
  `bank` int(11) DEFAULT NULL,
  `yr` int(11) DEFAULT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `budgethead` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `description` varchar(255) NOT NULL,
  `income` tinyint(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `budget_limit` (
  `ay` int(11) NOT NULL,
  `bh_id` int(11) NOT NULL,
  `amount` decimal(12,0) NOT NULL DEFAULT 0,
  PRIMARY KEY (`ay`,`bh_id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `in_exp` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `acadyears_id` int(11) NOT NULL,
  `budgethead_id` int(11) NOT NULL,
  `description` varchar(255) DEFAULT NULL,
  `amount` decimal(12,0) NOT NULL DEFAULT 0,
  `spender` varchar(100) DEFAULT NULL,
  `destination` varchar(255) DEFAULT NULL,
  `dt` date DEFAULT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `tt_profiles` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `name` varchar(100) NOT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `weekdays` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `dd` varchar(20) NOT NULL,
  `day_id` int(1) NOT NULL,
  `tt_profiles_id` int(11) NOT NULL DEFAULT 1,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `periods` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `pp` varchar(20) NOT NULL,
  `time_start` time DEFAULT NULL,
  `break` tinyint(1) NOT NULL DEFAULT 0,
  `tt_profiles_id` int(11) NOT NULL DEFAULT 1,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

-- Departments: created by Subjects_panel, but read before that by the syllabus coverage forms.
CREATE TABLE IF NOT EXISTS `dept` (
  `id` int(11) NOT NULL AUTO_INCREMENT,
  `nm` varchar(255) COLLATE utf8_bin NOT NULL,
  `section_id` int(11) NOT NULL,
  `shared` tinyint(1) NOT NULL DEFAULT '0',
  `hod` varchar(45) COLLATE utf8_bin DEFAULT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `dept_subj` (
  `dept_id` int(11) NOT NULL,
  `subj_id` int(11) NOT NULL,
  PRIMARY KEY (`dept_id`,`subj_id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

CREATE TABLE IF NOT EXISTS `security_question` (
  `id` int(11) NOT NULL,
  `question` varchar(255) NOT NULL,
  PRIMARY KEY (`id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_bin;

-- Rows the code expects to find.

-- Roles: ReadProfile only adds 2 and 3 itself; staff imports get 5; roles_id < 3 are administrators.
INSERT IGNORE INTO `roles` (`id`, `description_en`, `description_fr`) VALUES
 (1, 'Super Administrator', 'Super Admin'), (2, 'Administrator', 'Administrateur'),
 (3, 'Assistant Administrator', 'Administrateur Ajoint'), (4, 'Power User', 'Utilisateur avancé'),
 (5, 'Teacher', 'Enseignant');

INSERT IGNORE INTO `gender` (`id`, `gender_en`, `gender_fr`) VALUES (1, 'Male', 'Masculin'), (2, 'Female', 'Féminin');

INSERT IGNORE INTO `salute` (`id`, `salutation_en`, `salutation_fr`) VALUES
 (1, 'Mr', 'M.'), (2, 'Mrs', 'Mme'), (3, 'Miss', 'Mlle'), (4, 'Dr', 'Dr');

INSERT IGNORE INTO `relationships` (`id`, `relation_en`, `relation_fr`) VALUES
 (1, 'Father', 'Père'), (2, 'Mother', 'Mère'), (3, 'Guardian', 'Tuteur'), (4, 'Other', 'Autre');

-- Contact.vb's menu: Mobile, Home, Work, E-mail, Other; types below 4 are telephone numbers.
INSERT IGNORE INTO `contact_types` (`type_id`, `type_name`) VALUES
 (1, 'Mobile'), (2, 'Home'), (3, 'Work'), (4, 'E-mail'), (5, 'Other');

-- Subjects of status 1 are registered for every student of the class.
INSERT IGNORE INTO `subject_status` (`id`, `status_en`, `status_fr`) VALUES (1, 'Compulsory', 'Obligatoire'), (2, 'Optional', 'Facultative');

INSERT IGNORE INTO `subject_type` (`id`, `type_en`, `type_fr`) VALUES
 (1, 'Literary Subjects', 'Matières Littéraires'), (2, 'Scientific Subjects', 'Matières Scientifiques'), (3, 'Other Subjects', 'Autres Matières');

-- Decisions: 1-3 for a term, 4-6 (third) for the year: 4 promoted, 5 repeats, 6 dismissed.
INSERT IGNORE INTO `remark` (`id`, `remark_en`, `remark_fr`, `third`) VALUES
 (1, 'Good work', 'Bon travail', 0), (2, 'Average work', 'Travail moyen', 0), (3, 'Poor work', 'Travail insuffisant', 0),
 (4, 'Promoted', 'Admis(e)', 1), (5, 'Repeat', 'Redouble', 1), (6, 'Dismissed', 'Exclu(e)', 1);

INSERT IGNORE INTO `tt_profiles` (`id`, `name`) VALUES (1, 'Default');
INSERT IGNORE INTO `weekdays` (`id`, `dd`, `day_id`, `tt_profiles_id`) VALUES
 (1, 'Monday', 1, 1), (2, 'Tuesday', 2, 1), (3, 'Wednesday', 3, 1), (4, 'Thursday', 4, 1), (5, 'Friday', 5, 1);

-- The school year running at install time (it starts in September).
INSERT IGNORE INTO `acadyears` (`id`, `academic_year`, `year_start`)
 SELECT 1, CONCAT(y, '/', y + 1), MAKEDATE(y, 1) + INTERVAL 8 MONTH
 FROM (SELECT YEAR(CURDATE()) - IF(MONTH(CURDATE()) < 9, 1, 0) AS y) t;

-- The school name in the four parts the code reads: long English, long French, short English, short French.
INSERT IGNORE INTO `profile` (`id`, `sch_name`, `currentyear`, `currentterm`, `currentseq`, `acadyear_lock`, `db_lock`, `maxidle_time`)
 VALUES (1, 'en*New School|fr*Nouvelle Ecole|en*New School|fr*Nouvelle Ecole', 1, 1, 1, 0, 0, 0);

-- Server version: at 1.5.7 or later ReadProfile does not import the old exp.sim data.
INSERT IGNORE INTO `settings` (`id`, `val`, `Description`) VALUES (26, '1.5.7', 'Server version');

-- Pass mark (marks are out of 20), read into _pm by ReadProfile.
INSERT IGNORE INTO `settings` (`id`, `val`, `Description`) VALUES (1, '10', 'Pass mark');

-- The first administrator (plain-text password, as the login compares it).
INSERT IGNORE INTO `staff` (`tnum`, `tname`, `uname`, `upassword`, `gender_id`, `salute_id`, `roles_id`, `sections_id`, `allowed`, `del`, `lang`, `pwr`)
 VALUES ('T0001', 'Administrator', 'admin', 'admin', 1, 1, 1, 1, 1, 0, 'en', 1);
